Imports Jalnorex.Pap05.Framework.Data
Imports Jalnorex.Pap05.Framework.DataAccess
Imports Jalnorex.Pap05.Framework.Library

''' <summary>
''' Each method builds its own ShohyoDac and passes the office ID from the user context; the
''' Komonsaki variants also pass userContext.Komonsaki.NaibuID, so they need a client set on the
''' context.
''' </summary>
Public Class FwkShohyoLogic
    Inherits BusinessLogicBase

    Public Function GetJimushoShohyo(ByVal userContext As UserContextData) As DataSet
        Dim dac As New ShohyoDac
        Return dac.GetJimushoShohyo(userContext.JimushoID)
    End Function

    Public Function GetKomonsakiShohyo(ByVal userContext As UserContextData) As DataSet
        Dim dac As New ShohyoDac
        Return dac.GetKomonsakiShohyo(userContext.JimushoID, userContext.Komonsaki.NaibuID)
    End Function

    Public Sub SetJimushoShohyo(ByVal userContext As UserContextData, ByVal image As Byte())
        Dim dac As New ShohyoDac
        ' The image bytes are handed to the DAC as given; no size or format check happens here.
        dac.SetJimushoShohyo(userContext.JimushoID, image)
    End Sub

    Public Sub SetKomonsakiShohyo(ByVal userContext As UserContextData, ByVal image As Byte())
        Dim dac As New ShohyoDac
        dac.SetKomonsakiShohyo(userContext.JimushoID, userContext.Komonsaki.NaibuID, image)
    End Sub

End Class
