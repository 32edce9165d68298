Namespace Data

    ''' <summary>
    ''' ライセンス情報
    ''' </summary>
    Public Class LicenseResultData
        ''' <summary>T_FwkLicense の事務所の行</summary>
        Public LicenseInfo As DataSet
    End Class

End Namespace
