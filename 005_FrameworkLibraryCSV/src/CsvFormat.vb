''' <summary>CSVフォーマット</summary>
Public Class CsvFormat

    ''' <summary>区切り文字</summary>
    Public Property Delimiter As String = ","

    ''' <summary>囲み文字</summary>
    Public Property Enclosing As String = """"

    ''' <summary>読込み開始行 (1から。0と1は先頭行)</summary>
    Public Property StartRow As Integer = 1

    ''' <summary>読込み終了行 (0は最終行まで)</summary>
    Public Property EndRow As Integer = 0

End Class
