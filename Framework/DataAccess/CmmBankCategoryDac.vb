Imports Jalnorex.Pap05.Framework.Data

Namespace DataAccess

    ''' <summary>
    ''' 金融機関の業態 (M_CmmBankCategory) と業態別の金融機関
    ''' </summary>
    Public Class CmmBankCategoryDac
        Inherits DacBase

        Public Function GetBankCategory() As DataSet
            ' Unlike GetCategoryAndBank, this also returns categories whose IsHidden is set.
            Dim sql As String = "SELECT CategoryNumber, BankCategory, IsHidden FROM M_CmmBankCategory ORDER BY CategoryNumber"
            ' A timeout of 0 means DacBase.CommandTimeout is used, and the query runs on a
            ' connection opened just for this call.
            Return ExecSelect(sql, Nothing, Function() NewDataSet("M_CmmBankCategory"), 0)
        End Function

        ''' <summary>
        ''' 非表示でない業態の金融機関 (CategoryNumber, BankCategory, DisplayNumber, BankName, BankKyodoCode)
        ''' </summary>
        Public Function GetCategoryAndBank() As DataSet
            ' The inner join drops categories that have no banks and banks whose CategoryNumber
            ' has no category. The sort keeps each category's banks together in DisplayNumber
            ' order.
            Dim sql As String = "SELECT c.CategoryNumber, c.BankCategory, b.DisplayNumber, b.BankName, b.BankKyodoCode" &
                " FROM M_CmmBankCategory c INNER JOIN M_CmmBank b ON b.CategoryNumber = c.CategoryNumber" &
                " WHERE c.IsHidden = 0 ORDER BY c.CategoryNumber, b.DisplayNumber"
            ' The result table is named M_CmmBankCategory even though it holds joined columns from
            ' both tables.
            Return ExecSelect(sql, Nothing, Function() NewDataSet("M_CmmBankCategory"), 0)
        End Function

    End Class

End Namespace
