Namespace Data

    ''' <summary>
    ''' 郵便番号
    ''' </summary>
    Public Class FwkCmmZipCodeData
        ''' <summary>テーブル M_CmmZipCode (ZipCode, ShikuchosonKbn, ShikuchosonCode, Todofuken, Shikuchoson, Choiki)</summary>
        Public CmmZipCodeDs As DataSet
    End Class

End Namespace
