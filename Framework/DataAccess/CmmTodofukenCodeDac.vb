Imports Jalnorex.Pap05.Framework.Data

Namespace DataAccess

    ''' <summary>
    ''' 都道府県コード (M_CmmTodofukenCode)
    ''' </summary>
    Public Class CmmTodofukenCodeDac
        Inherits DacBase

        Public Function GetTodofukenCode() As DataSet
            ' There is no filter, so every prefecture code is returned in code order.
            Dim sql As String = "SELECT TodofukenCode, TodofukenName FROM M_CmmTodofukenCode ORDER BY TodofukenCode"
            ' The query uses a connection opened for this call and the default timeout.
            Return ExecSelect(sql, Nothing, Function() NewDataSet("M_CmmTodofukenCode"), 0)
        End Function

    End Class

End Namespace
