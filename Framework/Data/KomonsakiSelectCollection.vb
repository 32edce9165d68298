Namespace Data

    ''' <summary>
    ''' 顧問先の選択
    ''' </summary>
    Public Class KomonsakiSelectCollection
        Inherits List(Of Integer)
    End Class

End Namespace
