Namespace Data

    ''' <summary>
    ''' 印刷項目設定
    ''' </summary>
    Public Class PrintItemSettingResultData

    End Class

End Namespace
