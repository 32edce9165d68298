Namespace DataAccess

    ''' <summary>
    ''' ツリーのチェック状態 (T_FwkTreeCheckState)。事務所・ユーザー・画面ごと
    ''' </summary>
    Public Class TreeBaseDac
        Inherits DacBase

        ''' <summary>
        ''' Returns every saved node for one office, user and screen key, sorted by NodeKey.
        ''' </summary>
        Public Function GetCheckState(ByVal jimushoID As String, ByVal userID As String, ByVal gamenID As String) As DataSet
            Return ExecSelect("SELECT NodeKey, Checked FROM T_FwkTreeCheckState WHERE JimushoID = @JimushoID AND UserID = @UserID AND GamenID = @GamenID ORDER BY NodeKey",
                KeyParameters(jimushoID, userID, gamenID), Function() NewDataSet("T_FwkTreeCheckState"), 0)
        End Function

        Public Sub DeleteCheckState(ByVal jimushoID As String, ByVal userID As String, ByVal gamenID As String)
            ' Removes every node row for the key. InsertCheckState only inserts, so this is the
            ' only method here that clears earlier rows for a key.
            ExecUpdate("DELETE FROM T_FwkTreeCheckState WHERE JimushoID = @JimushoID AND UserID = @UserID AND GamenID = @GamenID", KeyParameters(jimushoID, userID, gamenID), 0)
        End Sub

        Public Sub InsertCheckState(ByVal jimushoID As String, ByVal userID As String, ByVal gamenID As String, ByVal nodeKey As String, ByVal checked As Boolean)
            ' Starts from the three key parameters and adds the node's own NodeKey and Checked
            ' values.
            Dim pc As ParameterCollection = KeyParameters(jimushoID, userID, gamenID)
            pc.Add("@NodeKey", nodeKey)
            pc.Add("@Checked", checked)
            ExecUpdate("INSERT INTO T_FwkTreeCheckState (JimushoID, UserID, GamenID, NodeKey, Checked) VALUES (@JimushoID, @UserID, @GamenID, @NodeKey, @Checked)", pc, 0)
        End Sub

        ''' <summary>
        ''' Builds the three key parameters used by every method in this class. Each call returns a
        ''' new collection, so the additions made in InsertCheckState stay local to that call.
        ''' </summary>
        Private Shared Function KeyParameters(ByVal jimushoID As String, ByVal userID As String, ByVal gamenID As String) As ParameterCollection
            Dim pc As New ParameterCollection
            pc.Add("@JimushoID", jimushoID)
            pc.Add("@UserID", userID)
            pc.Add("@GamenID", gamenID)
            Return pc
        End Function

    End Class

End Namespace
