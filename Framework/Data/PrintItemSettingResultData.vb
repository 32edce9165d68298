Namespace Data

    ''' <summary>
    ''' 印刷項目設定
    ''' </summary>
    Public Class PrintItemSettingResultData
        ''' <summary>テーブル PrintItemSetting (ClassName, PrintItemID, PrintValue)</summary>
        Public PrintItemSettingDs As DataSet
    End Class

End Namespace
