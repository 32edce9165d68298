Namespace Data

    ''' <summary>
    ''' 金融機関の業態
    ''' </summary>
    Public Class FwkCmmBankCategoryData

    End Class

End Namespace
