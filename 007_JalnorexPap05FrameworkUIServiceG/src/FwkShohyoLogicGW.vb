' Reads and writes Jimusho and Komonsaki Shohyo data by forwarding to FwkShohyoLogic through
' Invoke.
Imports Jalnorex.Pap05.Framework.Data

Public Class FwkShohyoLogicGW
    Inherits ServiceGatewayBase

    Public Function GetJimushoShohyo(ByVal userContext As UserContextData) As DataSet
        Return CType(Invoke(userContext, "GetJimushoShohyo"), DataSet)
    End Function

    Public Function GetKomonsakiShohyo(ByVal userContext As UserContextData) As DataSet
        Return CType(Invoke(userContext, "GetKomonsakiShohyo"), DataSet)
    End Function
    ''' <summary>
    ''' The wrapper name starts in lower case, but only the string "SetJimushoShohyo" is matched
    ''' against the logic class's methods.
    ''' </summary>
    Public Sub setJimushoShohyo(ByVal userContext As UserContextData, ByVal image As Byte())
        Invoke(userContext, "SetJimushoShohyo", image)
    End Sub

    Public Sub setKomonsakiShohyo(ByVal userContext As UserContextData, ByVal image As Byte())
        Invoke(userContext, "SetKomonsakiShohyo", image)
    End Sub
End Class
