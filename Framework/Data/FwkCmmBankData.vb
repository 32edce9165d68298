Namespace Data

    ''' <summary>
    ''' 金融機関
    ''' </summary>
    Public Class FwkCmmBankData

    End Class

End Namespace
