Namespace Data

    ''' <summary>
    ''' 顧問先の連携情報
    ''' </summary>
    Public Class KomonsakiRenkeiData

    End Class

End Namespace
