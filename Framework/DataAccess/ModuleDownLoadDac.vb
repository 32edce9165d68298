Namespace DataAccess

    ''' <summary>
    ''' サブシステムの導入情報 (T_FwkSystemInfo) とアップデート履歴 (T_FwkUpdateHistory)
    ''' </summary>
    Public Class ModuleDownLoadDac
        Inherits DacBase

        ''' <summary>
        ''' Reads each office's subsystem installation rows and their update history, and counts the
        ''' subsystems flagged for an update notice. Each method builds its parameters and passes
        ''' the SQL to ExecSelect with the caller's connection, transaction and timeout.
        ''' GetUpdateNoticeCount reads the single value of a COUNT(*) query; the other methods
        ''' return the DataSet.
        ''' </summary>
        Public Function GetSystemInfo(ByVal jimushoID As String, ByVal con As SqlConnection, ByVal tran As SqlTransaction, ByVal timeout As Integer) As DataSet
            Dim pc As New ParameterCollection
            pc.Add("@JimushoID", jimushoID)
            Dim sql As String = "SELECT SubSystemID, SubSystemName, Revision, UpdateNoticeKbn FROM T_FwkSystemInfo WHERE JimushoID = @JimushoID ORDER BY SubSystemID"
            Return ExecSelect(con, tran, sql, pc, Function() NewDataSet("SystemInfo"), timeout)
        End Function

        Public Function GetUpdateHistory(ByVal jimushoID As String, ByVal subSystemID As String, ByVal con As SqlConnection, ByVal tran As SqlTransaction, ByVal timeout As Integer) As DataSet
            Dim pc As New ParameterCollection
            pc.Add("@JimushoID", jimushoID)
            pc.Add("@SubSystemID", subSystemID)
            ' Newest history entries come first.
            Dim sql As String = "SELECT SubSystemID, Revision, UpdateDate, Contents FROM T_FwkUpdateHistory WHERE JimushoID = @JimushoID AND SubSystemID = @SubSystemID ORDER BY UpdateDate DESC"
            Return ExecSelect(con, tran, sql, pc, Function() NewDataSet("UpdateHistory"), timeout)
        End Function

        Public Function GetUpdateNoticeCount(ByVal jimushoID As String, ByVal con As SqlConnection, ByVal tran As SqlTransaction, ByVal timeout As Integer) As Integer
            Dim pc As New ParameterCollection
            pc.Add("@JimushoID", jimushoID)
            ' The flag is sent as True, so only subsystems with UpdateNoticeKbn set are counted.
            pc.Add("@UpdateNoticeKbn", True)
            Dim ds As DataSet = ExecSelect(con, tran, "SELECT COUNT(*) FROM T_FwkSystemInfo WHERE JimushoID = @JimushoID AND UpdateNoticeKbn = @UpdateNoticeKbn", pc, Function() NewDataSet("UpdateNotice"), timeout)
            ' COUNT(*) without GROUP BY returns one row even when nothing matches, so row 0,
            ' column 0 always exists and holds 0 in that case.
            Return CInt(ds.Tables(0).Rows(0)(0))
        End Function

    End Class

End Namespace
