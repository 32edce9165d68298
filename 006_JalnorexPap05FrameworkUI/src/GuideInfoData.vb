''' <summary>
''' 入力ガイドの位置 (親フォームからの相対)・大きさ・列幅 (フォーム・ヘルプID・コントロールごと)
''' </summary>
Public Class GuideInfoData
    ''' <summary>
    ''' FormID, HelpID and Control, together with the logged-in user, form GuideController's lookup
    ''' key.
    ''' </summary>
    Public FormID As String
    Public HelpID As String
    Public Control As String
    Public Left As Integer
    Public Top As Integer
    Public Width As Integer
    Public Height As Integer
    Public ColumnName() As String
    Public ColumnWidth() As Integer
End Class
