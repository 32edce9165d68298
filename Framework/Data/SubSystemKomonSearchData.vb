Namespace Data

    ''' <summary>
    ''' サブシステムの顧問先検索
    ''' </summary>
    Public Class SubSystemKomonSearchData

    End Class

End Namespace
