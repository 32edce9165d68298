' Forwards report-list and print requests to the business-logic class that ServiceGatewayBase
' resolves from this type's name. Each method passes the user context first and then its own
' argument, and casts the returned Object back to the declared result type.
Imports Jalnorex.Pap05.Framework.Data

Public Class FwkPrintShijiLogicGW
    Inherits ServiceGatewayBase

    Public Function GetReportList(ByVal userContext As UserContextData, ByVal groupCode As System.Collections.ArrayList) As PrintShijiResultData

        Return CType(Invoke(userContext, "GetReportList", groupCode), PrintShijiResultData)

    End Function

    Public Function GetReportListBusuRead(ByVal userContext As UserContextData, ByVal groupCode As System.Collections.ArrayList) As PrintShijiResultData

        Return CType(Invoke(userContext, "GetReportListBusuRead", groupCode), PrintShijiResultData)

    End Function

    Public Function GetPrintBusu(ByVal userContext As UserContextData, ByVal printShijiReportList As DataSet) As PrintShijiResultData

        Return CType(Invoke(userContext, "GetPrintBusu", printShijiReportList), PrintShijiResultData)
    End Function

    ''' <summary>
    ''' CBool converts the returned Object here, so a result that cannot be read as Boolean raises
    ''' InvalidCastException in this gateway.
    ''' </summary>
    Public Function SetPrintBusu(ByVal userContext As UserContextData, ByVal printShijiReportList As DataSet) As Boolean

        Return CBool(Invoke(userContext, "SetPrintBusu", printShijiReportList))
    End Function

End Class
