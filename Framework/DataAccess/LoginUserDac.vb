Imports System.Data.SqlClient

Namespace DataAccess

    ''' <summary>
    ''' ログイン中の端末 (T_FwkLoginUser) とシステムのフラグ (M_FwkSystemFlag)
    ''' </summary>
    Public Class LoginUserDac
        Inherits DacBase

        ''' <summary>
        ''' Tracks which terminals are logged in for each office in T_FwkLoginUser, and keeps named
        ''' Boolean switches in M_FwkSystemFlag. Login rows are keyed by office and terminal GUID.
        ''' InsertLoginUser creates a row with RowVersion 1, and UpdateLastUpdateTime refreshes its
        ''' timestamp and bumps RowVersion. DeleteTimeOut drops rows whose timestamp is older than a
        ''' limit the caller gives, so a terminal that stops refreshing is removed when
        ''' DeleteTimeOut next runs with a later limit. The shared select text ends at the table
        ''' name, so each query appends its own WHERE clause. TerminalParameters supplies the office
        ''' and terminal GUID pair that several queries start from.
        ''' </summary>
        Private Const LoginSelect As String = "SELECT JimushoID, TerminalGuid, UserID, TerminalName, LoginDatetime, RowVersion, LastUpdateUserID, LastUpdateTime FROM T_FwkLoginUser"

        ''' <summary>
        ''' 端末のログイン行
        ''' </summary>
        Public Function GetLoginUserByTerminalGuid(ByVal jimushoID As String, ByVal terminalGuid As String, ByVal con As SqlConnection, ByVal tran As SqlTransaction, ByVal timeout As Integer) As DataSet
            Return ExecSelect(con, tran, LoginSelect & " WHERE JimushoID = @JimushoID AND TerminalGuid = @TerminalGuid", TerminalParameters(jimushoID, terminalGuid), Function() NewDataSet("LoginUser"), timeout)
        End Function

        ''' <summary>
        ''' ユーザーが terminalGuid 以外の端末でログインしている行
        ''' </summary>
        Public Function GetOtherTerminals(ByVal jimushoID As String, ByVal userID As String, ByVal terminalGuid As String, ByVal con As SqlConnection, ByVal tran As SqlTransaction, ByVal timeout As Integer) As DataSet
            Dim pc As ParameterCollection = TerminalParameters(jimushoID, terminalGuid)
            pc.Add("@UserID", userID)
            ' The <> test leaves out the calling terminal, so a non-empty result means the same
            ' user is also logged in on another terminal of the office.
            Return ExecSelect(con, tran, LoginSelect & " WHERE JimushoID = @JimushoID AND UserID = @UserID AND TerminalGuid <> @TerminalGuid", pc, Function() NewDataSet("LoginUser"), timeout)
        End Function

        ''' <summary>
        ''' limit より前から更新のない端末の行を削除する
        ''' </summary>
        Public Function DeleteTimeOut(ByVal jimushoID As String, ByVal limit As DateTime, ByVal con As SqlConnection, ByVal tran As SqlTransaction, ByVal timeout As Integer) As Integer
            Dim pc As New ParameterCollection
            pc.Add("@JimushoID", jimushoID)
            pc.Add("@Limit", limit)
            ' Timestamps are written from DateTime.Now on the client, so limit should come from
            ' the same clock. For example, DateTime.Now.AddMinutes(-30) removes rows not refreshed
            ' in the last 30 minutes.
            Return ExecUpdate(con, tran, "DELETE FROM T_FwkLoginUser WHERE JimushoID = @JimushoID AND LastUpdateTime < @Limit", pc, timeout)
        End Function

        Public Function DeleteByUserID(ByVal jimushoID As String, ByVal userID As String, ByVal con As SqlConnection, ByVal tran As SqlTransaction, ByVal timeout As Integer) As Integer
            Dim pc As New ParameterCollection
            pc.Add("@JimushoID", jimushoID)
            pc.Add("@UserID", userID)
            ' Removes every terminal row of the user in the office, whatever the terminal GUID.
            Return ExecUpdate(con, tran, "DELETE FROM T_FwkLoginUser WHERE JimushoID = @JimushoID AND UserID = @UserID", pc, timeout)
        End Function

        Public Function DeleteLoginUser(ByVal jimushoID As String, ByVal terminalGuid As String, ByVal con As SqlConnection, ByVal tran As SqlTransaction, ByVal timeout As Integer) As Integer
            Return ExecUpdate(con, tran, "DELETE FROM T_FwkLoginUser WHERE JimushoID = @JimushoID AND TerminalGuid = @TerminalGuid", TerminalParameters(jimushoID, terminalGuid), timeout)
        End Function

        Public Function InsertLoginUser(ByVal jimushoID As String, ByVal terminalGuid As String, ByVal userID As String, ByVal terminalName As String, ByVal con As SqlConnection, ByVal tran As SqlTransaction, ByVal timeout As Integer) As Integer
            Dim pc As ParameterCollection = TerminalParameters(jimushoID, terminalGuid)
            pc.Add("@UserID", userID)
            pc.Add("@TerminalName", terminalName)
            ' One @Now fills both LoginDatetime and LastUpdateTime, so a new row starts with the
            ' two equal. @UserID is also written as LastUpdateUserID.
            pc.Add("@Now", DateTime.Now)
            Return ExecUpdate(con, tran, "INSERT INTO T_FwkLoginUser (JimushoID, TerminalGuid, UserID, TerminalName, LoginDatetime, RowVersion, LastUpdateUserID, LastUpdateTime) VALUES (@JimushoID, @TerminalGuid, @UserID, @TerminalName, @Now, 1, @UserID, @Now)", pc, timeout)
        End Function

        ''' <summary>
        ''' 端末の行の最終更新を今にする (userID が Nothing なら terminalGuid の行、そうでなければユーザーの全行)
        ''' </summary>
        Public Function UpdateLastUpdateTime(ByVal jimushoID As String, ByVal terminalGuid As String, ByVal userID As String, ByVal con As SqlConnection, ByVal tran As SqlTransaction, ByVal timeout As Integer) As Integer
            Dim pc As ParameterCollection = TerminalParameters(jimushoID, terminalGuid)
            ' @UserID is added even when it is Nothing. The SQL below refers to only one of
            ' @UserID and @TerminalGuid, so the other parameter goes unused.
            pc.Add("@UserID", userID)
            pc.Add("@Now", DateTime.Now)
            ' Each matched row gets RowVersion + 1. For example, refreshing a user with three
            ' terminal rows bumps each of the three rows once.
            Dim sql As String = "UPDATE T_FwkLoginUser SET LastUpdateTime = @Now, RowVersion = RowVersion + 1 WHERE JimushoID = @JimushoID AND " &
                If(userID Is Nothing, "TerminalGuid = @TerminalGuid", "UserID = @UserID")
            Return ExecUpdate(con, tran, sql, pc, timeout)
        End Function

        ''' <summary>
        ''' システムのフラグ。行が無ければ False
        ''' </summary>
        Public Function GetSystemFlag(ByVal flagName As String, ByVal con As SqlConnection, ByVal tran As SqlTransaction, ByVal timeout As Integer) As Boolean
            Dim pc As New ParameterCollection
            pc.Add("@FlagName", flagName)
            Dim ds As DataSet = ExecSelect(con, tran, "SELECT FlagValue FROM M_FwkSystemFlag WHERE FlagName = @FlagName", pc, Function() NewDataSet("SystemFlag"), timeout)
            ' AndAlso keeps row 0 from being read when no row exists. When a row does exist, CBool
            ' converts its FlagValue.
            Return ds.Tables(0).Rows.Count > 0 AndAlso CBool(ds.Tables(0).Rows(0)("FlagValue"))
        End Function

        Public Sub SetSystemFlag(ByVal flagName As String, ByVal flagValue As Boolean, ByVal con As SqlConnection, ByVal tran As SqlTransaction, ByVal timeout As Integer)
            Dim pc As New ParameterCollection
            pc.Add("@FlagName", flagName)
            pc.Add("@FlagValue", flagValue)
            ' Updates first and inserts only when the update reports 0, so an existing flag is
            ' overwritten and a missing one is created. Both statements use the same parameter
            ' collection.
            If ExecUpdate(con, tran, "UPDATE M_FwkSystemFlag SET FlagValue = @FlagValue WHERE FlagName = @FlagName", pc, timeout) = 0 Then
                ExecUpdate(con, tran, "INSERT INTO M_FwkSystemFlag (FlagName, FlagValue) VALUES (@FlagName, @FlagValue)", pc, timeout)
            End If
        End Sub

        ''' <summary>
        ''' Each call builds a fresh collection, because callers add further parameters to the one
        ''' they get back.
        ''' </summary>
        Private Shared Function TerminalParameters(ByVal jimushoID As String, ByVal terminalGuid As String) As ParameterCollection
            Dim pc As New ParameterCollection
            pc.Add("@JimushoID", jimushoID)
            pc.Add("@TerminalGuid", terminalGuid)
            Return pc
        End Function

    End Class

End Namespace
