Namespace Data

    ''' <summary>
    ''' 郵便番号
    ''' </summary>
    Public Class FwkCmmZipCodeData

    End Class

End Namespace
