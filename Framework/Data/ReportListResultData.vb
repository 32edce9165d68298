Namespace Data

    ''' <summary>
    ''' 帳票一覧
    ''' </summary>
    Public Class ReportListResultData

    End Class

End Namespace
