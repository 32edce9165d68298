Imports Jalnorex.Pap05.Framework.Data

Namespace DataAccess

    ''' <summary>
    ''' 改正スプラッシュ (M_FwkKaiseiSplash) と、表示しないとしたユーザー (T_FwkKaiseiSplashHihyoji)
    ''' </summary>
    Public Class KaiseiSplashDac
        Inherits DacBase

        ''' <summary>
        ''' サブシステムのデータバージョンのスプラッシュがあり、ユーザーが表示しないとしていなければ True
        ''' </summary>
        Public Function IsDisplaySplash(ByVal userContext As UserContextData, ByVal dataVersion As Integer) As Boolean
            ' The NOT EXISTS subquery is correlated on subsystem and data version, so a hidden row
            ' for another version doesn't suppress this one: a user who hid version 3 still gets
            ' True for version 4 when a version 4 splash exists.
            Dim sql As String = "SELECT s.SubSystemID FROM M_FwkKaiseiSplash s" &
                " WHERE s.SubSystemID = @SubSystemID AND s.DataVersion = @DataVersion" &
                " AND NOT EXISTS (SELECT 1 FROM T_FwkKaiseiSplashHihyoji h WHERE h.JimushoID = @JimushoID AND h.UserID = @UserID" &
                " AND h.SubSystemID = s.SubSystemID AND h.DataVersion = s.DataVersion)"
            Dim ds As DataSet = ExecSelect(sql, KeyParameters(userContext, dataVersion), Function() NewDataSet("KaiseiSplash"), 0)
            ' Any row at all means the splash should be shown.
            Return ds.Tables(0).Rows.Count > 0
        End Function

        Public Sub SetNotDisplaySplash(ByVal userContext As UserContextData, ByVal dataVersion As Integer)
            Dim pc As ParameterCollection = KeyParameters(userContext, dataVersion)
            ' Deleting first means a repeat call for the same user, subsystem and version leaves
            ' one hidden row instead of adding another.
            ExecUpdate("DELETE FROM T_FwkKaiseiSplashHihyoji WHERE JimushoID = @JimushoID AND UserID = @UserID AND SubSystemID = @SubSystemID AND DataVersion = @DataVersion", pc, 0)
            ExecUpdate("INSERT INTO T_FwkKaiseiSplashHihyoji (JimushoID, UserID, SubSystemID, DataVersion) VALUES (@JimushoID, @UserID, @SubSystemID, @DataVersion)", pc, 0)
        End Sub

        Public Function GetSplashInfo(ByVal userContext As UserContextData, ByVal dataVersion As Integer) As DataSet
            Dim pc As New ParameterCollection
            ' Unlike IsDisplaySplash this ignores the hidden table, so it returns the contents
            ' even for a user who chose not to see them.
            Dim sql As String = "SELECT SubSystemID, DataVersion, Contents FROM M_FwkKaiseiSplash WHERE SubSystemID = @SubSystemID AND DataVersion = @DataVersion"
            pc.Add("@SubSystemID", userContext.SubSystemID)
            pc.Add("@DataVersion", dataVersion)
            Return ExecSelect(sql, pc, Function() NewDataSet("KaiseiSplash"), 0)
        End Function

        ''' <summary>
        ''' Office and user come from userContext, with the user ID from its User; IsDisplaySplash
        ''' and SetNotDisplaySplash both use this so their keys agree.
        ''' </summary>
        Private Shared Function KeyParameters(ByVal userContext As UserContextData, ByVal dataVersion As Integer) As ParameterCollection
            Dim pc As New ParameterCollection
            pc.Add("@JimushoID", userContext.JimushoID)
            pc.Add("@UserID", userContext.User.UserID)
            pc.Add("@SubSystemID", userContext.SubSystemID)
            pc.Add("@DataVersion", dataVersion)
            Return pc
        End Function

    End Class

End Namespace
