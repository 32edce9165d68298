Namespace DataAccess

    ''' <summary>
    ''' freee ログイン設定 (T_FwkFreeeLogin)
    ''' </summary>
    Public Class FreeeDac
        Inherits DacBase

        ''' <summary>
        ''' Runs on the caller's connection and transaction, so it sees rows that the same
        ''' transaction has already deleted or inserted through the two methods below; the FreeeID
        ''' for one office and user comes back in a table named FreeeLogin.
        ''' </summary>
        Public Function GetLoginSetting(ByVal jimushoID As String, ByVal userID As String, ByVal con As SqlConnection, ByVal tran As SqlTransaction, ByVal timeout As Integer) As DataSet
            Dim pc As New ParameterCollection
            pc.Add("@JimushoID", jimushoID)
            pc.Add("@UserID", userID)
            Return ExecSelect(con, tran, "SELECT FreeeID FROM T_FwkFreeeLogin WHERE JimushoID = @JimushoID AND UserID = @UserID", pc, Function() NewDataSet("FreeeLogin"), timeout)
        End Function

        ''' <summary>
        ''' Removes every row for the office and user pair; used with InsertLoginSetting on the same
        ''' transaction, it lets a caller replace the stored FreeeID.
        ''' </summary>
        Public Function DeleteLoginSetting(ByVal jimushoID As String, ByVal userID As String, ByVal con As SqlConnection, ByVal tran As SqlTransaction, ByVal timeout As Integer) As Integer
            Dim pc As New ParameterCollection
            pc.Add("@JimushoID", jimushoID)
            pc.Add("@UserID", userID)
            Return ExecUpdate(con, tran, "DELETE FROM T_FwkFreeeLogin WHERE JimushoID = @JimushoID AND UserID = @UserID", pc, timeout)
        End Function

        ''' <summary>
        ''' Adds one row as given; nothing here checks for an existing row for the same pair first.
        ''' </summary>
        Public Function InsertLoginSetting(ByVal jimushoID As String, ByVal userID As String, ByVal freeeID As String, ByVal con As SqlConnection, ByVal tran As SqlTransaction, ByVal timeout As Integer) As Integer
            Dim pc As New ParameterCollection
            pc.Add("@JimushoID", jimushoID)
            pc.Add("@UserID", userID)
            pc.Add("@FreeeID", freeeID)
            Return ExecUpdate(con, tran, "INSERT INTO T_FwkFreeeLogin (JimushoID, UserID, FreeeID) VALUES (@JimushoID, @UserID, @FreeeID)", pc, timeout)
        End Function

    End Class

End Namespace
