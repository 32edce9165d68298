Imports Jalnorex.Pap05.Framework.Data
Imports Jalnorex.Pap05.Framework.DataAccess
Imports Jalnorex.Pap05.Framework.Library

Public Class FwkCoReportsKanriLogic
    Inherits BusinessLogicBase

    ''' <summary>
    ''' Wraps the report management DataSet from ReportDac in FwkCoReportsKanriData; the user
    ''' context is not used.
    ''' </summary>
    Public Function GetCoReportsKanriData(ByVal userContext As UserContextData) As FwkCoReportsKanriData
        Dim dac As New ReportDac
        Dim result As New FwkCoReportsKanriData
        result.CoReportsKanriDs = dac.GetCoReportsKanri()
        Return result
    End Function

End Class
