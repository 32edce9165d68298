Imports System.Data.SqlClient
Imports Jalnorex.Pap05.Framework.Data

Namespace DataAccess

    ''' <summary>
    ''' 処理ログ (T_FwkProcessLog)
    ''' </summary>
    Public Class ProcessLoggingDac
        Inherits DacBase

        ''' <summary>
        ''' Writes one T_FwkProcessLog row for a finished process. The caller supplies logNumber.
        ''' The start time comes from loggingData, while the end time is taken as DateTime.Now when
        ''' the call is made. The office, user, subsystem and KomonsakiID are read from context, so
        ''' context.User and context.Komonsaki must be set.
        ''' </summary>
        Public Function InsertLog(ByVal logNumber As Integer, ByVal context As UserContextData, ByVal loggingData As ProcessLoggingData, ByVal className As String, ByVal con As SqlConnection, ByVal tran As SqlTransaction, ByVal timeout As Integer) As Integer
            Dim pc As New ParameterCollection
            pc.Add("@LogNumber", logNumber)
            pc.Add("@JimushoID", context.JimushoID)
            pc.Add("@UserID", context.User.UserID)
            pc.Add("@SubSystemID", context.SubSystemID)
            pc.Add("@KomonsakiID", context.Komonsaki.KomonsakiID)
            pc.Add("@ClassName", className)
            pc.Add("@ProcessName", loggingData.ProcessName)
            pc.Add("@StartDateTime", loggingData.StartDateTime)
            pc.Add("@EndDateTime", DateTime.Now)
            Return ExecUpdate(con, tran, "INSERT INTO T_FwkProcessLog (LogNumber, JimushoID, UserID, SubSystemID, KomonsakiID, ClassName, ProcessName, StartDateTime, EndDateTime) VALUES (@LogNumber, @JimushoID, @UserID, @SubSystemID, @KomonsakiID, @ClassName, @ProcessName, @StartDateTime, @EndDateTime)", pc, timeout)
        End Function

        ''' <summary>
        ''' 事務所の limit より前に終わった処理のログを削除する
        ''' </summary>
        Public Function DeleteOldLog(ByVal jimushoID As String, ByVal limit As DateTime, ByVal con As SqlConnection, ByVal tran As SqlTransaction, ByVal timeout As Integer) As Integer
            Dim pc As New ParameterCollection
            pc.Add("@JimushoID", jimushoID)
            pc.Add("@Limit", limit)
            ' The comparison is strictly less than, so a row whose EndDateTime equals limit is
            ' kept. Only rows of the given office are removed, and the ExecUpdate result is
            ' returned.
            Return ExecUpdate(con, tran, "DELETE FROM T_FwkProcessLog WHERE JimushoID = @JimushoID AND EndDateTime < @Limit", pc, timeout)
        End Function

    End Class

End Namespace
