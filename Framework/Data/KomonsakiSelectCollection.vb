Namespace Data

    ''' <summary>
    ''' 顧問先の選択
    ''' </summary>
    Public Class KomonsakiSelectCollection

    End Class

End Namespace
