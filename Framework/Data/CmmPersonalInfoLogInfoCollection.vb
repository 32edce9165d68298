Namespace Data

    ''' <summary>
    ''' 個人情報のログ情報
    ''' </summary>
    Public Class CmmPersonalInfoLogInfoCollection
        Inherits List(Of CmmPersonalInfoLogInfo)

    End Class

    ''' <summary>
    ''' 個人情報のログ 1 件
    ''' </summary>
    Public Class CmmPersonalInfoLogInfo
        ''' <summary>
        ''' All three are text and stay Nothing until set; unlike CmmNumberLogInfo, there is no
        ''' ShoriKbn or NumberID.
        ''' </summary>
        Public ShoriText As String
        Public KomonsakiID As String
        Public KomonsakiName As String
    End Class

End Namespace
