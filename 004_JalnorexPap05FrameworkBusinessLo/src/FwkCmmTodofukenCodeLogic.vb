Imports Jalnorex.Pap05.Framework.Data
Imports Jalnorex.Pap05.Framework.DataAccess

Public Class FwkCmmTodofukenCodeLogic
    Inherits BusinessLogicBase

    ''' <summary>
    ''' Wraps the prefecture code DataSet in FwkCmmTodofukenCodeData; the user context is not used.
    ''' </summary>
    Public Function GetData(ByVal userContext As UserContextData) As FwkCmmTodofukenCodeData
        Dim result As New FwkCmmTodofukenCodeData
        result.CmmTodofukenCodeDs = New CmmTodofukenCodeDac().GetTodofukenCode()
        Return result
    End Function

End Class
