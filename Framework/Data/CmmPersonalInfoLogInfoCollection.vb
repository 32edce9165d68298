Namespace Data

    ''' <summary>
    ''' 個人情報のログ情報
    ''' </summary>
    Public Class CmmPersonalInfoLogInfoCollection

    End Class

End Namespace
