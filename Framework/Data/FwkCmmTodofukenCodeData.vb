Namespace Data

    ''' <summary>
    ''' 都道府県コード
    ''' </summary>
    Public Class FwkCmmTodofukenCodeData
        ''' <summary>テーブル M_CmmTodofukenCode (TodofukenCode, TodofukenName)</summary>
        Public CmmTodofukenCodeDs As DataSet
    End Class

End Namespace
