' Forwards numbering requests by key to FwkSaibanLogic through Invoke, and CInt turns each
' returned Object into the Integer result.
Imports Jalnorex.Pap05.Framework.Data

Public Class FwkSaibanLogicGW
    Inherits ServiceGatewayBase

    Public Function GetNumber(ByVal userContext As UserContextData, ByVal NumberKey As String) As Integer

        Return CInt(Invoke(userContext, "GetNumber", NumberKey))

    End Function

    Public Function GetLogNumber(ByVal userContext As UserContextData, ByVal NumberKey As String) As Integer

        Return CInt(Invoke(userContext, "GetLogNumber", NumberKey))

    End Function

End Class
