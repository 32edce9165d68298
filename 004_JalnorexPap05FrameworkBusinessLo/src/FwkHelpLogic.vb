Imports System.Data.SqlClient
Imports Jalnorex.Pap05.Framework.DataAccess
Imports Jalnorex.Pap05.Framework.Data

''' <summary>
''' Each method creates its own DAC and passes the caller's JimushoID, except GetHelpContext, which
''' hands over the whole UserContext.
''' </summary>
Public Class FwkHelpLogic
    Inherits BusinessLogicBase

    Public Function GetHelpContext(ByVal UserContext As UserContextData, _
        ByVal HelpID As String, _
        ByVal ControlID As String) As HelpData

        ' HelpID must not be Nothing. ControlID is not checked and is passed on as given.
        Assert(HelpID IsNot Nothing, "HelpID は必須です。")

        Dim helpInfo As HelpData
        Dim dac As New HelpDac

        helpInfo = dac.GetHelpData(UserContext, HelpID, ControlID)
        Return helpInfo
    End Function

    ''' <summary>
    ''' Returns the revision rows that VersionControlDac reports for the caller's JimushoID.
    ''' </summary>
    Public Function GetVersion(ByVal userContext As UserContextData) As DataSet
        Dim dac As New VersionControlDac
        Dim revisionInfo As DataSet
        revisionInfo = dac.GetSubSystemRevisionAll(userContext.JimushoID)
        Return revisionInfo
    End Function
    Public Function GetKinoKyokaDispManageInfo(ByVal userContext As UserContextData) As DataSet
        Dim dac As New FwkKinoKyokaDispManageInfoDac
        Dim result As DataSet
        ' The query is keyed by both JimushoID and the current user's UserID, so the entries
        ' returned belong to that user.
        result = dac.GetKinoKyokaDispManageInfo(userContext.JimushoID, userContext.User.UserID, Nothing, Nothing, 0)
        Return result
    End Function
    ''' <summary>
    ''' Stores a setting as delete-then-insert. Both calls take the same JimushoID, UserID,
    ''' subsystem, three revisions, FormNodeID and ControlName, so the insert follows removal of the
    ''' entry with that key.
    ''' </summary>
    Public Function SetKinoKyokaDispManageInfo(ByVal userContext As UserContextData, ByVal SubSystemID As String, ByVal Revision1 As Integer, ByVal Revision2 As Integer, ByVal Revision3 As Integer, ByVal FormNodeID As String, ByVal ControlName As String, ByVal IchijiHihyojiFlg As Boolean) As Integer
        Dim dac As New FwkKinoKyokaDispManageInfoDac
        Dim result As Integer
        'delete
        dac.DeleteKinoKyokaDispManageInfo(userContext.JimushoID, userContext.User.UserID, SubSystemID, Revision1, Revision2, Revision3, FormNodeID, ControlName, Nothing, Nothing, 0)
        'insert
        result = dac.SetKinoKyokaDispManageInfo(userContext.JimushoID, userContext.User.UserID, SubSystemID, Revision1, Revision2, Revision3, FormNodeID, ControlName, IchijiHihyojiFlg, Nothing, Nothing, 0)
        ' Only the insert's integer result is returned; the delete's result is discarded.
        Return result

    End Function
    Public Function DeleteKinoKyokaDispManageInfoByIchiji(ByVal userContext As UserContextData) As Integer

        Dim dac As New FwkKinoKyokaDispManageInfoDac
        Dim result As Integer
        ' Clears the current user's entries through the DAC's ByIchiji delete and returns its
        ' count or status as given.
        result = dac.DeleteKinoKyokaDispManageInfoByIchiji(userContext.JimushoID, userContext.User.UserID, Nothing, Nothing, 0)
        Return result

    End Function
End Class
