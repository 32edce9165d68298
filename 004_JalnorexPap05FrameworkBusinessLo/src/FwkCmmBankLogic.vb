Imports Jalnorex.Pap05.Framework.Data
Imports Jalnorex.Pap05.Framework.DataAccess
Imports Jalnorex.Pap05.Framework.Library

Public Class FwkCmmBankLogic
    Inherits BusinessLogicBase

    ''' <summary>
    ''' Wraps the bank DataSet from CmmMasterDac in FwkCmmBankData; the user context is not used.
    ''' </summary>
    Public Function GetData(ByVal userContext As UserContextData) As FwkCmmBankData
        Dim dac As New CmmMasterDac
        Dim result As New FwkCmmBankData
        result.CmmBankDs = dac.GetBank()
        Return result
    End Function

End Class
