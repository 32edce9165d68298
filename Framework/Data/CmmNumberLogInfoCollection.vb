Namespace Data

    ''' <summary>
    ''' 個人番号のログ情報
    ''' </summary>
    Public Class CmmNumberLogInfoCollection

    End Class

End Namespace
