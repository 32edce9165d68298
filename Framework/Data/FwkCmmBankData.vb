Namespace Data

    ''' <summary>
    ''' 金融機関
    ''' </summary>
    Public Class FwkCmmBankData
        ''' <summary>テーブル M_CmmBank (BankKyodoCode, CategoryNumber, DisplayNumber, BankName)</summary>
        Public CmmBankDs As DataSet
    End Class

End Namespace
