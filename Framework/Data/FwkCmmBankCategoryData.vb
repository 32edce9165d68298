Namespace Data

    ''' <summary>
    ''' 金融機関の業態
    ''' </summary>
    Public Class FwkCmmBankCategoryData
        ''' <summary>テーブル M_CmmBankCategory (CategoryNumber, BankCategory, IsHidden)</summary>
        Public CmmBankCategoryDs As DataSet
    End Class

End Namespace
