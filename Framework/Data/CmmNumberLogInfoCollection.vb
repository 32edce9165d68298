Namespace Data

    ''' <summary>
    ''' 個人番号のログ情報
    ''' </summary>
    Public Class CmmNumberLogInfoCollection
        Inherits List(Of CmmNumberLogInfo)

    End Class

    ''' <summary>
    ''' 個人番号のログ 1 件
    ''' </summary>
    Public Class CmmNumberLogInfo
        ''' <summary>処理区分 (DLT: 削除 / RNM など)</summary>
        Public ShoriKbn As String
        Public ShoriText As String
        Public KomonsakiID As String
        Public KomonsakiName As String
        Public NumberID As Integer
    End Class

End Namespace
