Namespace Data

    ''' <summary>
    ''' 個人番号の設定情報
    ''' </summary>
    Public Class CFwkMyNumberSettingInfoData
        Inherits DataSet

    End Class

End Namespace
