Namespace Data

    ''' <summary>
    ''' ライセンス情報
    ''' </summary>
    Public Class LicenseResultData

    End Class

End Namespace
