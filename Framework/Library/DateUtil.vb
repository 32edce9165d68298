Namespace Library

    ''' <summary>
    ''' 和暦の範囲に沿った日付の取り扱い
    ''' </summary>
    Public Class DateUtil

        ''' <summary>
        ''' 値の範囲
        ''' </summary>
        Public Class ValueRange
            ''' <summary>
            ''' Both bounds are inclusive as they are used here, e.g. GetChristianYearRange gives
            ''' 1868..2099.
            ''' </summary>
            Public Min As Integer
            Public Max As Integer

            Public Sub New(ByVal min As Integer, ByVal max As Integer)
                Me.Min = min
                Me.Max = max
            End Sub
        End Class

        ''' <summary>
        ''' 元号の情報
        ''' </summary>
        Public Class JapaneseEraInfo
            Public StartDate As Date

            Public Sub New(ByVal startDate As Date)
                Me.StartDate = startDate
            End Sub
        End Class

        ''' <summary>扱える最後の年</summary>
        Private Const LastYear As Integer = 2099

        ''' <summary>
        ''' 元号の一覧 (開始日の古い順)
        ''' </summary>
        Public ReadOnly JapaneseEraInfoCollectionInfo As New List(Of JapaneseEraInfo) From {
            New JapaneseEraInfo(#9/8/1868#),
            New JapaneseEraInfo(#7/30/1912#),
            New JapaneseEraInfo(#12/25/1926#),
            New JapaneseEraInfo(#1/8/1989#),
            New JapaneseEraInfo(#5/1/2019#)}

        ''' <summary>
        ''' Reads index 0, so the list must stay ordered oldest first for this to be the earliest
        ''' supported date.
        ''' </summary>
        Private ReadOnly Property FirstDate() As Date
            Get
                Return JapaneseEraInfoCollectionInfo(0).StartDate
            End Get
        End Property

        ''' <summary>
        ''' 西暦年の範囲
        ''' </summary>
        Public Function GetChristianYearRange() As ValueRange
            ' Years run from the first era's start year up to LastYear, both included.
            Return New ValueRange(FirstDate.Year, LastYear)
        End Function

        ''' <summary>
        ''' 指定年の月の範囲
        ''' </summary>
        Public Function GetChristianMonthRange(ByVal year As Integer) As ValueRange
            ' Only the first year is cut short, because the first era starts in month 9. So 1868
            ' gives 9..12 and every other year gives 1..12.
            Return New ValueRange(If(year = FirstDate.Year, FirstDate.Month, 1), 12)
        End Function

        ''' <summary>
        ''' 指定年月の日の範囲
        ''' </summary>
        Public Function GetChristianDayRange(ByVal year As Integer, ByVal month As Integer) As ValueRange
            ' The minimum day is raised only in the first era's exact start year and month. For
            ' example, 1868/9 gives 8..30 and 2024/2 gives 1..29.
            Dim min As Integer = If(year = FirstDate.Year AndAlso month = FirstDate.Month, FirstDate.Day, 1)
            ' Date.DaysInMonth throws ArgumentOutOfRangeException for a year outside 1..9999 or a
            ' month outside 1..12, so such input gets 31 as the maximum instead.
            If year < 1 OrElse year > 9999 OrElse month < 1 OrElse month > 12 Then
                Return New ValueRange(min, 31)
            End If
            Return New ValueRange(min, Date.DaysInMonth(year, month))
        End Function

    End Class

End Namespace
