Namespace Data

    ''' <summary>
    ''' 帳票管理
    ''' </summary>
    Public Class FwkCoReportsKanriData
        ''' <summary>テーブル M_FwkCoReportsKanri (ClassName, FormFileName)</summary>
        Public CoReportsKanriDs As DataSet
    End Class

End Namespace
