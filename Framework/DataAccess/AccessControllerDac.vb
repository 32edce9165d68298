Imports System.Data.SqlClient

Namespace DataAccess

    ''' <summary>
    ''' 利用権 (M_FwkManagementPermission, M_FwkFuncPermission) とサブシステムのパスワード (T_FwkSubSystemPassword)
    ''' </summary>
    Public Class AccessControllerDac
        Inherits DacBase

        ''' <summary>ユーザーが管理権限を持つか</summary>
        Public Function HasManagementPermission(ByVal jimushoID As String, ByVal userID As String, ByVal con As SqlConnection, ByVal tran As SqlTransaction, ByVal timeout As Integer) As Boolean
            ' Each parameter name must match a placeholder in the SQL, because DacBase copies them
            ' by name onto the command.
            Dim pc As New ParameterCollection
            pc.Add("@JimushoID", jimushoID)
            pc.Add("@UserID", userID)
            ' If con is Nothing, DacBase opens its own connection and ignores tran. A timeout of 0
            ' falls back to DacBase.CommandTimeout.
            Dim ds As DataSet = ExecSelect(con, tran, "SELECT UserID FROM M_FwkManagementPermission WHERE JimushoID = @JimushoID AND UserID = @UserID", pc, Function() NewDataSet("ManagementPermission"), timeout)
            ' This is an existence test, so any matching row gives True, including duplicates, and
            ' no row gives False.
            Return ds.Tables(0).Rows.Count > 0
        End Function

        ''' <summary>サブシステムでユーザーに許可された機能ID</summary>
        Public Function GetFuncPermission(ByVal jimushoID As String, ByVal userID As String, ByVal subSystemID As String, ByVal con As SqlConnection, ByVal tran As SqlTransaction, ByVal timeout As Integer) As DataSet
            ' The result has one table, FuncPermission, with one FuncID row per permitted
            ' function. The table is empty when none are granted.
            Dim pc As New ParameterCollection
            pc.Add("@JimushoID", jimushoID)
            pc.Add("@UserID", userID)
            pc.Add("@SubSystemID", subSystemID)
            ' The rows come back unfiltered and unsorted. The caller decides how to use them.
            Return ExecSelect(con, tran, "SELECT FuncID FROM M_FwkFuncPermission WHERE JimushoID = @JimushoID AND UserID = @UserID AND SubSystemID = @SubSystemID", pc, Function() NewDataSet("FuncPermission"), timeout)
        End Function

        ''' <summary>顧問先・サブシステムのパスワード</summary>
        Public Function GetSubSystemPassword(ByVal jimushoID As String, ByVal komonsakiID As String, ByVal subSystemID As String, ByVal con As SqlConnection, ByVal tran As SqlTransaction, ByVal timeout As Integer) As DataSet
            ' The password is returned as a raw row. An empty table means no password row exists
            ' for that komonsaki and subsystem, so the caller must check the row count.
            Dim pc As New ParameterCollection
            pc.Add("@JimushoID", jimushoID)
            pc.Add("@KomonsakiID", komonsakiID)
            pc.Add("@SubSystemID", subSystemID)
            ' The same connection rule applies: a Nothing con means a separate connection outside
            ' any transaction.
            Return ExecSelect(con, tran, "SELECT Password FROM T_FwkSubSystemPassword WHERE JimushoID = @JimushoID AND KomonsakiID = @KomonsakiID AND SubSystemID = @SubSystemID", pc, Function() NewDataSet("SubSystemPassword"), timeout)
        End Function

    End Class

End Namespace
