Imports Jalnorex.Pap05.Framework.Data
Imports Jalnorex.Pap05.Framework.DataAccess
Imports Jalnorex.Pap05.Framework.Library

''' <summary>
''' freee ID の設定 (ユーザーごと)
''' </summary>
Public Class FwkFreeeLogic
    Inherits BusinessLogicBase

    Public Function GetLoginSetting(ByVal userContext As UserContextData, ByVal UserID As String) As FreeeLoginData
        Dim ds As DataSet = New FreeeDac().GetLoginSetting(userContext.JimushoID, UserID, Nothing, Nothing, 0)
        Dim result As New FreeeLoginData
        ' With no row, the result is returned with FreeeID left at its default value.
        If ds.Tables(0).Rows.Count > 0 Then
            result.FreeeID = NullReplace.NStr(ds.Tables(0).Rows(0)("FreeeID"))
        End If
        Return result
    End Function

    Public Sub SetLoginSetting(ByVal userContext As UserContextData, ByVal UserID As String, ByVal FreeeData As FreeeLoginData)
        Dim dac As New FreeeDac
        ' Any existing setting for the user is deleted before the new one is inserted, so the call
        ' replaces the setting rather than adding to it.
        dac.DeleteLoginSetting(userContext.JimushoID, UserID, Nothing, Nothing, 0)
        dac.InsertLoginSetting(userContext.JimushoID, UserID, FreeeData.FreeeID, Nothing, Nothing, 0)
    End Sub

End Class
