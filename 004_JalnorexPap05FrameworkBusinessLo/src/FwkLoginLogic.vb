Imports Jalnorex.Pap05.Framework.Data
Imports Jalnorex.Pap05.Framework.DataAccess
Imports Jalnorex.Pap05.Framework.Library
Imports Jalnorex.EpapCloud.EpapWebapi.Model

''' <summary>
''' ログイン
''' </summary>
Public Class FwkLoginLogic
    Inherits BusinessLogicBase

    ''' <summary>
    ''' DacBase が使うデータベースサーバー、データベース名、ログイン、タイムアウトを設定する
    ''' </summary>
    Public Sub SetCloudServerConfiguration(ByVal usercontext As UserContextData,
                                           ByVal dbServer As String,
                                           ByVal pap05DbName As String,
                                           ByVal pap05LogDbName As String,
                                           ByVal nmDbName As String,
                                           ByVal nmLogDbName As String,
                                           ByVal shareDbName As String,
                                           ByVal dbUserID As String,
                                           ByVal dbPassword As String,
                                           ByVal timeout As Integer)
        ' These are shared members of DacBase, so the values apply to every DAC created afterwards
        ' in the process, not only to this user; set them before any other logic here reaches the
        ' database.
        DacBase.DBServer = dbServer
        DacBase.Pap05DBName = pap05DbName
        DacBase.Pap05LogDBName = pap05LogDbName
        DacBase.NMDBName = nmDbName
        DacBase.NMLogDBName = nmLogDbName
        DacBase.ShareDBName = shareDbName
        DacBase.DBUserID = dbUserID
        DacBase.DBPassword = dbPassword
        DacBase.CommandTimeout = timeout
    End Sub

    ''' <summary>
    ''' 端末を T_FwkLoginUser に記録する。TimeOut (分) より長く更新のない端末は先に外す。
    ''' 同じユーザーが他の端末でログイン中なら、緊急ログイン (EmergencyLogin が 0 以外) のときだけその端末を外してログインする
    ''' </summary>
    Public Function Login(ByVal UserContext As UserContextData, ByVal TerminalGuid As String, ByVal TerminalName As String, ByVal TimeOut As Integer, ByVal LocalType As FwkConst.LocalType, ByVal EmergencyLogin As Integer) As LoginResultData
        ' The terminal GUID is the key for the delete and insert below, so an empty value is
        ' rejected up front.
        Assert(Not String.IsNullOrEmpty(TerminalGuid), "TerminalGuid は必須です。")
        Dim dac As New LoginUserDac
        Dim result As New LoginResultData
        ' A TimeOut of 0 or less skips the purge; with TimeOut 30 at 10:00, terminals last updated
        ' before 9:30 are removed.
        If TimeOut > 0 Then
            dac.DeleteTimeOut(UserContext.JimushoID, DateTime.Now.AddMinutes(-TimeOut), Nothing, Nothing, 0)
        End If
        ' The lookup runs after the purge, so a stale terminal of the same user no longer blocks
        ' this login.
        Dim others As DataTable = dac.GetOtherTerminals(UserContext.JimushoID, UserContext.User.UserID, TerminalGuid, Nothing, Nothing, 0).Tables(0)
        If others.Rows.Count > 0 Then
            If EmergencyLogin = 0 Then
                ' Code 1 tells the caller that the login was refused, and nothing is written; the
                ' message names only the first other terminal, even if there are several.
                result.Code = 1
                result.Message = UserContext.User.UserID & " は " & NullReplace.NStr(others.Rows(0)("TerminalName")) & " でログイン中です。"
                Return result
            End If
            ' An emergency login removes every row for this user ID, including the other
            ' terminals, before this terminal is recorded.
            dac.DeleteByUserID(UserContext.JimushoID, UserContext.User.UserID, Nothing, Nothing, 0)
        End If
        ' Deleting this GUID's row first leaves exactly one row per terminal, even when the
        ' terminal logs in again or as another user; on success, Code keeps its default value.
        dac.DeleteLoginUser(UserContext.JimushoID, TerminalGuid, Nothing, Nothing, 0)
        dac.InsertLoginUser(UserContext.JimushoID, TerminalGuid, UserContext.User.UserID, TerminalName, Nothing, Nothing, 0)
        Return result
    End Function

    Public Sub DeleteLoginUser(ByVal UserContext As UserContextData, ByVal TerminalGuid As String)
        Call New LoginUserDac().DeleteLoginUser(UserContext.JimushoID, TerminalGuid, Nothing, Nothing, 0)
    End Sub

    ''' <summary>
    ''' 端末がまだ使われていることを記録する
    ''' </summary>
    Public Sub PollingUser(ByVal UserContext As UserContextData, ByVal TerminalGuid As String)
        ' No user ID is passed, so only this terminal's row is refreshed; regular calls keep its
        ' last update after the cutoff that Login gives DeleteTimeOut.
        Call New LoginUserDac().UpdateLastUpdateTime(UserContext.JimushoID, TerminalGuid, Nothing, Nothing, Nothing, 0)
    End Sub

    Public Function GetePAPSetupFlg(ByVal userContext As UserContextData) As Boolean
        ' System flags are read by name alone; userContext is not passed, so the flag is not
        ' scoped to the office.
        Return New LoginUserDac().GetSystemFlag("ePAPSetupFlg", Nothing, Nothing, 0)
    End Function

    Public Function GetBackupExclusion(ByVal userContext As UserContextData) As Boolean
        Return New LoginUserDac().GetSystemFlag("BackupExclusion", Nothing, Nothing, 0)
    End Function

    Public Sub SetBackupExclusion(ByVal userContext As UserContextData, ByVal exclusionChk As Boolean)
        ' The name matches the one GetBackupExclusion reads, so the two methods round-trip the
        ' same flag.
        Call New LoginUserDac().SetSystemFlag("BackupExclusion", exclusionChk, Nothing, Nothing, 0)
    End Sub

    Public Function GetDwldSetupFlg(ByVal userContext As UserContextData) As Boolean
        Return New LoginUserDac().GetSystemFlag("DwldSetupFlg", Nothing, Nothing, 0)
    End Function

    ''' <summary>
    ''' ログイングループのユーザーのうち M_FwkUserInfo に無いものを加える
    ''' </summary>
    Public Sub SetUserInfo(ByVal usercontext As UserContextData, ByVal groupInfo As LoginGroupModel)
        Dim dac As New UserInfoDac
        For Each userID As String In groupInfo.UserIDList
            ' Only IDs with no record are inserted, so a repeat call changes nothing, and a
            ' duplicate ID in the list finds the record that the first occurrence inserted.
            If dac.GetUserInfo(usercontext.JimushoID, userID, Nothing, Nothing, 0) Is Nothing Then
                dac.InsertUserInfo(usercontext.JimushoID, userID, Nothing, Nothing, 0)
            End If
        Next
    End Sub

    ''' <summary>
    ''' 自動解除 OFF: ユーザーの全端末の最終更新を今にして、タイムアウトで外れないようにする
    ''' </summary>
    Public Sub FwkAutocloseOff(ByVal UserContext As UserContextData)
        ' Unlike PollingUser, the terminal GUID is Nothing and the user ID is set, so every
        ' terminal of this user is refreshed at once.
        Call New LoginUserDac().UpdateLastUpdateTime(UserContext.JimushoID, Nothing, UserContext.User.UserID, Nothing, Nothing, 0)
    End Sub

End Class
