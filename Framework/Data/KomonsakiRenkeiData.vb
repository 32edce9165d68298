Namespace Data

    ''' <summary>
    ''' 顧問先の連携情報
    ''' </summary>
    Public Class KomonsakiRenkeiData
        Public KomonsakiID As String
        ''' <summary>
        ''' This is kept as a plain Integer, not an enum, so it is 0 until set.
        ''' </summary>
        Public RenkeiKbn As Integer
    End Class

End Namespace
