Namespace Data

    ''' <summary>
    ''' 顧問先グループ一覧
    ''' </summary>
    Public Class KomonsakiGroupListCollection

    End Class

End Namespace
