Namespace DataAccess

    ''' <summary>
    ''' サブシステムのバージョン (T_FwkVersionControl)
    ''' </summary>
    Public Class VersionControlDac
        Inherits DacBase

        ''' <summary>
        ''' 事務所の全サブシステムのリビジョン
        ''' </summary>
        Public Function GetSubSystemRevisionAll(ByVal jimushoID As String) As DataSet
            ' Uses the ExecSelect overload that takes no connection or transaction and passes 0 as
            ' the timeout. The other methods here take con, tran and timeout from the caller, so
            ' they can run inside its transaction.
            Dim pc As New ParameterCollection
            ' Returns one row per subsystem of the office, ordered by SubSystemID so callers
            ' always get the rows in the same order.
            Dim sql As String = "SELECT SubSystemID, Revision FROM T_FwkVersionControl WHERE JimushoID = @JimushoID ORDER BY SubSystemID"
            pc.Add("@JimushoID", jimushoID)
            Return ExecSelect(sql, pc, Function() NewDataSet("Version"), 0)
        End Function

        ''' <summary>
        ''' サブシステムのバージョン履歴 (T_FwkVersionHistory)
        ''' </summary>
        Public Function GetSubSystemVersionHistory(ByVal jimushoID As String, ByVal subSystemID As String, ByVal con As SqlConnection, ByVal tran As SqlTransaction, ByVal timeout As Integer) As DataSet
            Dim pc As New ParameterCollection
            ' Returns every history row of the subsystem, in no fixed order. Each row pairs a
            ' DataVersion with the fiscal-year span FromJigyoNendo..ToJigyoNendo.
            Dim sql As String = "SELECT Revision, DataVersion, FromJigyoNendo, ToJigyoNendo FROM T_FwkVersionHistory WHERE JimushoID = @JimushoID AND SubSystemID = @SubSystemID"
            pc.Add("@JimushoID", jimushoID)
            pc.Add("@SubSystemID", subSystemID)
            Return ExecSelect(con, tran, sql, pc, Function() NewDataSet("VersionHistory"), timeout)
        End Function

        ''' <summary>
        ''' 事業年度 fromJigyoNendo～toJigyoNendo を扱える履歴のデータバージョン (最大のもの。無ければ DBNull)
        ''' </summary>
        Public Function GetMatchDataVersion(ByVal jimushoID As String, ByVal subSystemID As String, ByVal fromJigyoNendo As Date, ByVal toJigyoNendo As Date, ByVal con As SqlConnection, ByVal tran As SqlTransaction, ByVal timeout As Integer) As Object
            Dim pc As New ParameterCollection
            ' A row qualifies only if its span contains the whole requested span: FromJigyoNendo
            ' at or before the requested start, and ToJigyoNendo at or after the requested end.
            ' For example, if rows with DataVersion 3 and 5 both qualify, MAX gives 5.
            Dim sql As String = "SELECT MAX(DataVersion) FROM T_FwkVersionHistory WHERE JimushoID = @JimushoID AND SubSystemID = @SubSystemID" & _
                " AND FromJigyoNendo <= @FromJigyoNendo AND ToJigyoNendo >= @ToJigyoNendo"
            pc.Add("@JimushoID", jimushoID)
            pc.Add("@SubSystemID", subSystemID)
            pc.Add("@FromJigyoNendo", fromJigyoNendo)
            pc.Add("@ToJigyoNendo", toJigyoNendo)
            ' MAX without GROUP BY always yields exactly one row, so Rows(0)(0) exists. Its value
            ' is DBNull when no history row qualifies, so callers must test for that.
            Return ExecSelect(con, tran, sql, pc, Function() NewDataSet("DataVersion"), timeout).Tables(0).Rows(0)(0)
        End Function

    End Class

End Namespace
