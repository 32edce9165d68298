Namespace Data

    ''' <summary>
    ''' 帳票一覧
    ''' </summary>
    Public Class ReportListResultData
        ''' <summary>テーブル M_FwkReportList (ClassName, SubSystemID, GroupCode, FormName, DisplayOrder, TrademarkUse)</summary>
        Public ReportListDs As DataSet
    End Class

End Namespace
