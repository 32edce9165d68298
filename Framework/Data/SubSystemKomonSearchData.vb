Namespace Data

    ''' <summary>
    ''' サブシステムの顧問先検索
    ''' </summary>
    Public Class SubSystemKomonSearchData
        Public NaibuID As Integer
        Public KomonsakiID As String
        Public KomonsakiName As String
        Public SubSystemID As String
        ''' <summary>
        ''' NaibuID and DataVersion are Integers that start at 0. The string fields start as
        ''' Nothing.
        ''' </summary>
        Public DataVersion As Integer
    End Class

End Namespace
