' Forwards login, session and system-setting requests to the service layer through the inherited
' Invoke. Each request passes the user context, an operation name and the arguments in the order
' the remote operation expects. Login adds a value read from the local registry to its arguments.
' GetDwldSetupFlg builds its own empty context. SetCloudServerConfiguration skips Invoke and calls
' FwkLoginLogic in the current process. The terminal-scoped calls all key on the terminal GUID
' string.
Imports System.Data.SqlClient
Imports Jalnorex.Pap05.Framework.Data
Imports Jalnorex.Pap05.Framework.BusinessLogic
Imports Jalnorex.Pap05.Framework.Library
Imports Jalnorex.EpapCloud.EpapWebapi.Model


Public Class FwkLoginLogicGW
    Inherits Jalnorex.Pap05.Framework.UI.ServiceGateway.ServiceGatewayBase

    Public Function Login(UserContext As UserContextData, ByVal TerminalGuid As String, ByVal TerminalName As String, ByVal TimeOut As Integer, ByVal EmergencyLogin As Integer) As LoginResultData
        ' The registry supplies this value on every call, not the caller, and it is inserted
        ' between TimeOut and EmergencyLogin, so the remote Login's parameter order must match
        ' this argument list.
        Dim LocalType As FwkConst.LocalType = RegUtil.GetSettingInteger("LocalType", "SystemInfo")
        Return Invoke(UserContext, "Login", TerminalGuid, TerminalName, TimeOut, LocalType, EmergencyLogin)
    End Function

    Public Sub DeleteLoginUser(UserContext As UserContextData, ByVal TerminalGuid As String)
        Invoke(UserContext, "DeleteLoginUser", TerminalGuid)
    End Sub

    ''' <summary>
    ''' Uses the same TerminalGuid key as Login and DeleteLoginUser, and drops any result Invoke
    ''' returns.
    ''' </summary>
    Public Sub PollingUser(UserContext As UserContextData, ByVal TerminalGuid As String)
        Invoke(UserContext, "PollingUser", TerminalGuid)
    End Sub

    ''' <summary>
    ''' epap使用フラグ取得
    ''' </summary>
    ''' <returns>epapセットアップフラグ</returns>
    ''' <remarks></remarks>
    Public Function GetePAPSetupFlg(userContext As UserContextData) As Boolean
        Return Invoke(userContext, "GetePAPSetupFlg")
    End Function

    ''' <summary>
    ''' システムバックアップ時にグループの排他を行うか否かを返す
    ''' </summary>
    ''' <returns>グループの排他を行うならtrue、行わないならfalse</returns>
    ''' <remarks></remarks>
    Public Function GetBackupExclusion(userContext As UserContextData) As Boolean
        Return Invoke(userContext, "GetBackupExclusion")
    End Function

    ''' <summary>
    ''' システムバックアップ時にグループの排他を行うか否かの設定を行う
    ''' </summary>
    ''' <param name="exclusionChk">設定するフラグ</param>
    ''' <remarks></remarks>
    Public Sub SetBackupExclusion(userContext As UserContextData, exclusionChk As Boolean)
        Invoke(userContext, "SetBackupExclusion", exclusionChk)
    End Sub

    ''' <summary>
    ''' アップデートセットアップフラグ取得
    ''' </summary>
    ''' <returns>アップデートセットアップフラグ</returns>
    ''' <remarks></remarks>
    Public Function GetDwldSetupFlg() As Boolean
        ' No context is taken from the caller; a newly constructed UserContextData is sent, so
        ' this can be called without one.
        Return Invoke(New UserContextData, "GetDwldSetupFlg")
    End Function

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
        ' Unlike every other member here, this runs the business logic in the current process
        ' instead of through Invoke. The ten values are handed over unchanged and in the same
        ' order.
        Dim loginLogic As New FwkLoginLogic
        loginLogic.SetCloudServerConfiguration(usercontext, dbServer, pap05DbName, pap05LogDbName, nmDbName, nmLogDbName, shareDbName, dbUserID, dbPassword, timeout)
    End Sub

    Public Sub SetUserInfo(ByVal usercontext As UserContextData, ByVal groupInfo As LoginGroupModel)
        Invoke(usercontext, "SetUserInfo", groupInfo)
    End Sub

    ''' <summary>
    ''' セッション管理:自動解除OFFの場合に発行する
    ''' </summary>
    ''' <param name="UserContext"></param>
    Public Sub FwkAutocloseOff(UserContext As UserContextData)
        Invoke(UserContext, "FwkAutocloseOff")
    End Sub

End Class
