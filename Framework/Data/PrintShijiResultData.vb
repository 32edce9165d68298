Namespace Data

    ''' <summary>
    ''' 印刷指示
    ''' </summary>
    Public Class PrintShijiResultData
        ''' <summary>テーブル PrintShijiReportList (ClassName, GroupCode, FormName, DisplayOrder, Busu)</summary>
        Public PrintShijiReportListDs As DataSet
    End Class

End Namespace
