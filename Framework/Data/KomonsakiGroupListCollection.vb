Namespace Data

    ''' <summary>
    ''' 顧問先グループ一覧
    ''' </summary>
    Public Class KomonsakiGroupListCollection
        Inherits List(Of KomonsakiGroupListData)
    End Class

    ''' <summary>
    ''' 顧問先グループの 1 件
    ''' </summary>
    Public Class KomonsakiGroupListData
        ''' <summary>
        ''' Each entry pairs the Integer NaibuID with string KomonsakiID, KomonsakiName and
        ''' SubSystemID. The collection adds nothing to List(Of KomonsakiGroupListData).
        ''' </summary>
        Public NaibuID As Integer
        Public KomonsakiID As String
        Public KomonsakiName As String
        Public SubSystemID As String
    End Class

End Namespace
