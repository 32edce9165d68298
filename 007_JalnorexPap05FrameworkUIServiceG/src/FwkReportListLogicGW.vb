' Forwards report-list, form-name and trademark queries to FwkReportListLogic via Invoke, with the
' user context as the first argument.
Imports Jalnorex.Pap05.Framework.Data

Public Class FwkReportListLogicGW
    Inherits ServiceGatewayBase

    Public Function GetReportList(ByVal userContext As UserContextData) As ReportListResultData
        Return CType(Invoke(userContext, "GetReportList"), ReportListResultData)
    End Function
    Public Function GetFormName(ByVal UserContext As Data.UserContextData, _
                                  ByVal ClassName As String) As String
        Return CType(Invoke(UserContext, "GetFormName", ClassName), String)
    End Function

    ''' <summary>
    ''' CType converts the returned Object to Boolean; a Nothing result yields False.
    ''' </summary>
    Public Function GetTrademarkUse(ByVal usercontext As Data.UserContextData, ByVal targetClassNames As String) As Boolean
        Return CType(Invoke(usercontext, "GetTrademarkUse", targetClassNames), Boolean)
    End Function

End Class
