Imports System.Data.SqlClient

Namespace DataAccess

    ''' <summary>
    ''' 掲示板 (T_FwkMessageBoard) とユーザーごとの既読 (T_FwkMessageBoardUser)
    ''' </summary>
    Public Class MessageBoardDac
        Inherits DacBase

        ''' <summary>
        ''' 事務所の掲示 (新しい順) と userID の既読
        ''' </summary>
        Public Function GetData(ByVal jimushoID As String, ByVal userID As String, ByVal con As SqlConnection, ByVal tran As SqlTransaction, ByVal timeout As Integer) As DataSet
            ' Keeps office bulletin-board posts in T_FwkMessageBoard and each user's read state in
            ' T_FwkMessageBoardUser, linked by MessageBoardGUID. Parameters builds the shared
            ' @JimushoID, @MessageBoardGUID and @UserID set, with Nothing for values a query does
            ' not need. BoardParameters extends that set with the post fields and a client-side
            ' @Now. Read rows carry no office column, so DeleteUser and RenameUser reach them
            ' through OfficePosts, a subquery on the post table that needs @JimushoID in the
            ' collection. Deleting a post clears its read rows before the post itself, and
            ' SetReadFlg replaces a read row by deleting and then inserting.
            Dim sql As String = "SELECT b.MessageBoardGUID, b.Title, b.Contents, b.JimushoNameAddKbn, b.RegistUserID, b.RegistDate, ISNULL(u.ReadFlg, 0) AS ReadFlg" &
                " FROM T_FwkMessageBoard b LEFT JOIN T_FwkMessageBoardUser u ON u.MessageBoardGUID = b.MessageBoardGUID AND u.UserID = @UserID" &
                " WHERE b.JimushoID = @JimushoID ORDER BY b.RegistDate DESC"
            ' The LEFT JOIN keeps posts the user has no read row for, and ISNULL turns their
            ' missing ReadFlg into 0. Because @UserID is in the join rather than the WHERE clause,
            ' other users' read rows neither add nor hide posts. @MessageBoardGUID is passed as
            ' Nothing and goes unused.
            Return ExecSelect(con, tran, sql, Parameters(jimushoID, Nothing, userID), Function() NewDataSet("MessageBoard"), timeout)
        End Function

        Public Function InsertBoard(ByVal jimushoID As String, ByVal messageBoardGUID As String, ByVal title As String, ByVal contents As String, ByVal jimushoNameAddKbn As Boolean, ByVal userID As String, ByVal con As SqlConnection, ByVal tran As SqlTransaction, ByVal timeout As Integer) As Integer
            Dim pc As ParameterCollection = BoardParameters(jimushoID, messageBoardGUID, title, contents, jimushoNameAddKbn, userID)
            ' RegistDate comes from the @Now set in BoardParameters, and RegistUserID comes from
            ' @UserID, so GetData's newest-first order follows insert time.
            Return ExecUpdate(con, tran, "INSERT INTO T_FwkMessageBoard (MessageBoardGUID, JimushoID, Title, Contents, JimushoNameAddKbn, RegistUserID, RegistDate) VALUES (@MessageBoardGUID, @JimushoID, @Title, @Contents, @JimushoNameAddKbn, @UserID, @Now)", pc, timeout)
        End Function

        Public Function UpdateBoard(ByVal jimushoID As String, ByVal messageBoardGUID As String, ByVal title As String, ByVal contents As String, ByVal jimushoNameAddKbn As Boolean, ByVal userID As String, ByVal con As SqlConnection, ByVal tran As SqlTransaction, ByVal timeout As Integer) As Integer
            Dim pc As ParameterCollection = BoardParameters(jimushoID, messageBoardGUID, title, contents, jimushoNameAddKbn, userID)
            ' Only the title, contents and flag change. RegistUserID and RegistDate stay as they
            ' were, so an edited post keeps its place in GetData's order even though @UserID and
            ' @Now are also sent.
            Return ExecUpdate(con, tran, "UPDATE T_FwkMessageBoard SET Title = @Title, Contents = @Contents, JimushoNameAddKbn = @JimushoNameAddKbn WHERE JimushoID = @JimushoID AND MessageBoardGUID = @MessageBoardGUID", pc, timeout)
        End Function

        Public Function DeleteBoard(ByVal jimushoID As String, ByVal messageBoardGUID As String, ByVal con As SqlConnection, ByVal tran As SqlTransaction, ByVal timeout As Integer) As Integer
            Dim pc As ParameterCollection = Parameters(jimushoID, messageBoardGUID, Nothing)
            ' Read rows are removed first, matched by GUID alone, so no read state is left for a
            ' post that no longer exists. The return value counts only the post row.
            ExecUpdate(con, tran, "DELETE FROM T_FwkMessageBoardUser WHERE MessageBoardGUID = @MessageBoardGUID", pc, timeout)
            Return ExecUpdate(con, tran, "DELETE FROM T_FwkMessageBoard WHERE JimushoID = @JimushoID AND MessageBoardGUID = @MessageBoardGUID", pc, timeout)
        End Function

        ''' <summary>
        ''' userID の掲示の既読を置き換える
        ''' </summary>
        Public Function SetReadFlg(ByVal messageBoardGUID As String, ByVal userID As String, ByVal readFlg As Boolean, ByVal con As SqlConnection, ByVal tran As SqlTransaction, ByVal timeout As Integer) As Integer
            Dim pc As ParameterCollection = Parameters(Nothing, messageBoardGUID, userID)
            pc.Add("@ReadFlg", readFlg)
            ' Deleting before inserting leaves a single read row per post and user, whether or not
            ' one existed before. The return value is the insert's count only.
            ExecUpdate(con, tran, "DELETE FROM T_FwkMessageBoardUser WHERE MessageBoardGUID = @MessageBoardGUID AND UserID = @UserID", pc, timeout)
            Return ExecUpdate(con, tran, "INSERT INTO T_FwkMessageBoardUser (MessageBoardGUID, UserID, ReadFlg) VALUES (@MessageBoardGUID, @UserID, @ReadFlg)", pc, timeout)
        End Function

        Public Function DeleteUser(ByVal jimushoID As String, ByVal userID As String, ByVal con As SqlConnection, ByVal tran As SqlTransaction, ByVal timeout As Integer) As Integer
            ' Only read rows for this office's posts are removed, so the same user ID's rows on
            ' other offices' posts stay.
            Return ExecUpdate(con, tran, "DELETE FROM T_FwkMessageBoardUser WHERE UserID = @UserID AND " & OfficePosts, Parameters(jimushoID, Nothing, userID), timeout)
        End Function

        ''' <summary>
        ''' userID の既読と掲示の登録者を afterUserID にする
        ''' </summary>
        Public Function RenameUser(ByVal jimushoID As String, ByVal userID As String, ByVal afterUserID As String, ByVal con As SqlConnection, ByVal tran As SqlTransaction, ByVal timeout As Integer) As Integer
            Dim pc As ParameterCollection = Parameters(jimushoID, Nothing, userID)
            pc.Add("@AfterUserID", afterUserID)
            ' Returns the sum of both updates. For example, 3 renamed read rows plus 2 posts
            ' registered by the user gives 5.
            Return ExecUpdate(con, tran, "UPDATE T_FwkMessageBoardUser SET UserID = @AfterUserID WHERE UserID = @UserID AND " & OfficePosts, pc, timeout) +
                ExecUpdate(con, tran, "UPDATE T_FwkMessageBoard SET RegistUserID = @AfterUserID WHERE JimushoID = @JimushoID AND RegistUserID = @UserID", pc, timeout)
        End Function

        ''' <summary>既読は事務所 (@JimushoID) の掲示のものだけ</summary>
        Private Const OfficePosts As String = "MessageBoardGUID IN (SELECT MessageBoardGUID FROM T_FwkMessageBoard WHERE JimushoID = @JimushoID)"

        Private Shared Function BoardParameters(ByVal jimushoID As String, ByVal messageBoardGUID As String, ByVal title As String, ByVal contents As String, ByVal jimushoNameAddKbn As Boolean, ByVal userID As String) As ParameterCollection
            Dim pc As ParameterCollection = Parameters(jimushoID, messageBoardGUID, userID)
            pc.Add("@Title", title)
            pc.Add("@Contents", contents)
            pc.Add("@JimushoNameAddKbn", jimushoNameAddKbn)
            pc.Add("@Now", DateTime.Now)
            Return pc
        End Function

        ''' <summary>
        ''' Always adds all three names, with Nothing where the caller has no value. SQL that does
        ''' not mention a name leaves that parameter unused.
        ''' </summary>
        Private Shared Function Parameters(ByVal jimushoID As String, ByVal messageBoardGUID As String, ByVal userID As String) As ParameterCollection
            Dim pc As New ParameterCollection
            pc.Add("@JimushoID", jimushoID)
            pc.Add("@MessageBoardGUID", messageBoardGUID)
            pc.Add("@UserID", userID)
            Return pc
        End Function

    End Class

End Namespace
