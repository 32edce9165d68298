Namespace Data

    ''' <summary>
    ''' メッセージ情報
    ''' </summary>
    Public Class MessageInfoData
        Public MessageID As String
        Public Title As String
        ''' <summary>パラメータを置換したメッセージ</summary>
        Public Message As String
        ''' <summary>MessageBoxIcon の値</summary>
        Public Icon As Integer
        ''' <summary>MessageBoxButtons の値</summary>
        Public Buttons As Integer
    End Class

End Namespace
