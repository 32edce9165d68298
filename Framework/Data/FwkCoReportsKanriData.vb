Namespace Data

    ''' <summary>
    ''' 帳票管理
    ''' </summary>
    Public Class FwkCoReportsKanriData

    End Class

End Namespace
