Imports System.Data.SqlClient
Imports Jalnorex.Pap05.Framework.Data
Imports Jalnorex.Pap05.Framework.Library

Namespace DataAccess

    ''' <summary>
    ''' ユーザー情報 (M_FwkUserInfo, M_FwkUserSetting) と静脈認証情報 (T_FwkJomonInfo)
    ''' </summary>
    Public Class UserInfoDac
        Inherits DacBase

        ''' <summary>
        ''' This SELECT is shared by GetJomonList and GetJomonInfo. The INNER JOIN brings in
        ''' Password from M_FwkUserInfo and leaves out any T_FwkJomonInfo row with no matching user.
        ''' It has no WHERE clause, so GetJomonInfo appends one.
        ''' </summary>
        Private Const JomonSelect As String = "SELECT j.JimushoID, j.UserID, u.Password, j.Informationfingerveins, j.Informationfingerveins2, j.Informationfingerveins3, j.Informationfingerveins4, j.Informationfingerveins5, j.Informationfingerveins6, j.Informationfingerveins7, j.Informationfingerveins8, j.Informationfingerveins9, j.Informationfingerveins10" &
            " FROM T_FwkJomonInfo j INNER JOIN M_FwkUserInfo u ON u.JimushoID = j.JimushoID AND u.UserID = j.UserID"

        ''' <summary>
        ''' 広場ログイン設定
        ''' </summary>
        Public Function GetHirobaLoginInfo(ByVal jimushoID As String, ByVal userID As String, ByVal con As SqlConnection, ByVal tran As SqlTransaction, ByVal timeout As Integer) As HirobaLoginData
            Dim sql As String = "SELECT HirobaUserID, HirobaPassword, HirobaMemberSetting FROM M_FwkUserInfo WHERE JimushoID = @JimushoID AND UserID = @UserID"
            Dim ds As DataSet = ExecSelect(con, tran, sql, KeyParameters(jimushoID, userID), Function() NewDataSet("HirobaLogin"), timeout)
            ' A new HirobaLoginData is returned even when no user row matches, and its fields then
            ' keep their defaults. When a row is found, each column passes through
            ' NullReplace.NStr before it is assigned.
            Dim result As New HirobaLoginData
            If ds.Tables(0).Rows.Count > 0 Then
                Dim row As DataRow = ds.Tables(0).Rows(0)
                result.HirobaUserID = NullReplace.NStr(row("HirobaUserID"))
                result.HirobaPassword = NullReplace.NStr(row("HirobaPassword"))
                result.HirobaMemberSetting = NullReplace.NStr(row("HirobaMemberSetting"))
            End If
            Return result
        End Function

        ''' <summary>
        ''' This method only updates and returns the ExecUpdate result. A missing user therefore
        ''' gives 0, and no row is created.
        ''' </summary>
        Public Function SetHirobaLoginInfo(ByVal jimushoID As String, ByVal userID As String, ByVal hirobaData As HirobaLoginData, ByVal con As SqlConnection, ByVal tran As SqlTransaction, ByVal timeout As Integer) As Integer
            ' KeyParameters supplies @JimushoID and @UserID, and the three Hiroba values are added
            ' to the same collection. The order of parameters does not matter because the SQL
            ' refers to them by name.
            Dim pc As ParameterCollection = KeyParameters(jimushoID, userID)
            Dim sql As String = "UPDATE M_FwkUserInfo SET HirobaUserID = @HirobaUserID, HirobaPassword = @HirobaPassword, HirobaMemberSetting = @HirobaMemberSetting" &
                " WHERE JimushoID = @JimushoID AND UserID = @UserID"
            pc.Add("@HirobaUserID", hirobaData.HirobaUserID)
            pc.Add("@HirobaPassword", hirobaData.HirobaPassword)
            pc.Add("@HirobaMemberSetting", hirobaData.HirobaMemberSetting)
            Return ExecUpdate(con, tran, sql, pc, timeout)
        End Function

        ''' <summary>
        ''' 顧問先ボックスのメンバーか
        ''' </summary>
        Public Function GetKomonsakiBoxMember(ByVal jimushoID As String, ByVal userID As String, ByVal con As SqlConnection, ByVal tran As SqlTransaction, ByVal timeout As Integer) As Boolean
            ' Returns True only when the user row exists and KomonsakiBoxKbn is 1. A missing user
            ' or any other flag value gives False.
            Dim sql As String = "SELECT UserID FROM M_FwkUserInfo WHERE JimushoID = @JimushoID AND UserID = @UserID AND KomonsakiBoxKbn = 1"
            Dim ds As DataSet = ExecSelect(con, tran, sql, KeyParameters(jimushoID, userID), Function() NewDataSet("KomonsakiBox"), timeout)
            Return ds.Tables(0).Rows.Count > 0
        End Function

        Public Function SetKomonsakiBoxMember(ByVal jimushoID As String, ByVal userID As String, ByVal komonsakiBoxKbn As Boolean, ByVal con As SqlConnection, ByVal tran As SqlTransaction, ByVal timeout As Integer) As Integer
            Dim pc As ParameterCollection = KeyParameters(jimushoID, userID)
            ' The Boolean is passed as the parameter value. As with SetHirobaLoginInfo, the row is
            ' only updated, never created.
            pc.Add("@KomonsakiBoxKbn", komonsakiBoxKbn)
            Return ExecUpdate(con, tran, "UPDATE M_FwkUserInfo SET KomonsakiBoxKbn = @KomonsakiBoxKbn WHERE JimushoID = @JimushoID AND UserID = @UserID", pc, timeout)
        End Function

        ''' <summary>
        ''' 全ユーザーの静脈認証情報 (パスワード付き)
        ''' </summary>
        Public Function GetJomonList(ByVal con As SqlConnection, ByVal tran As SqlTransaction, ByVal timeout As Integer) As DataSet
            ' Nothing is passed for parameters because JomonSelect has no placeholders, so joined
            ' rows for every office and user are returned.
            Return ExecSelect(con, tran, JomonSelect, Nothing, Function() NewDataSet("Jomon"), timeout)
        End Function

        ''' <summary>
        ''' ユーザーの静脈認証情報 (パスワード付き)
        ''' </summary>
        Public Function GetJomonInfo(ByVal jimushoID As String, ByVal userID As String, ByVal con As SqlConnection, ByVal tran As SqlTransaction, ByVal timeout As Integer) As DataSet
            ' Appends the key filter to the shared SELECT, using the j alias of T_FwkJomonInfo.
            Dim sql As String = JomonSelect & " WHERE j.JimushoID = @JimushoID AND j.UserID = @UserID"
            Return ExecSelect(con, tran, sql, KeyParameters(jimushoID, userID), Function() NewDataSet("Jomon"), timeout)
        End Function

        ''' <summary>
        ''' ユーザーの静脈認証情報の行 (コメント付き)
        ''' </summary>
        Public Function SelectJomonInfo(ByVal jimushoID As String, ByVal userID As String, ByVal con As SqlConnection, ByVal tran As SqlTransaction, ByVal timeout As Integer) As DataSet
            ' Reads T_FwkJomonInfo on its own. Unlike GetJomonInfo, it returns the Comments
            ' columns and no Password, and it needs no matching M_FwkUserInfo row.
            Dim sql As String = "SELECT JimushoID, UserID, Informationfingerveins, Informationfingerveins2, Informationfingerveins3, Informationfingerveins4, Informationfingerveins5, Informationfingerveins6, Informationfingerveins7, Informationfingerveins8, Informationfingerveins9, Informationfingerveins10, Comments, Comments2, Comments3, Comments4, Comments5, Comments6, Comments7, Comments8, Comments9, Comments10 FROM T_FwkJomonInfo WHERE JimushoID = @JimushoID AND UserID = @UserID"
            Return ExecSelect(con, tran, sql, KeyParameters(jimushoID, userID), Function() NewDataSet("Jomon"), timeout)
        End Function

        ''' <summary>
        ''' ユーザーの静脈認証情報を置き換える
        ''' </summary>
        Public Sub SetJomonInfo(ByVal jimushoID As String, ByVal userID As String, ByVal informationfingerveins As String, ByVal informationfingerveins2 As String, ByVal informationfingerveins3 As String, ByVal informationfingerveins4 As String, ByVal informationfingerveins5 As String, ByVal informationfingerveins6 As String, ByVal informationfingerveins7 As String, ByVal informationfingerveins8 As String, ByVal informationfingerveins9 As String, ByVal informationfingerveins10 As String, ByVal comments As String, ByVal comments2 As String, ByVal comments3 As String, ByVal comments4 As String, ByVal comments5 As String, ByVal comments6 As String, ByVal comments7 As String, ByVal comments8 As String, ByVal comments9 As String, ByVal comments10 As String, ByVal con As SqlConnection, ByVal tran As SqlTransaction, ByVal timeout As Integer)
            ' The delete gets its own KeyParameters collection, and the insert below builds a
            ' second one that adds the twenty value parameters. Because the delete comes first,
            ' the call leaves one row for the user holding exactly these values. Both statements
            ' run on the caller's con and tran, so they commit or roll back together with the
            ' caller's work.
            ExecUpdate(con, tran, "DELETE FROM T_FwkJomonInfo WHERE JimushoID = @JimushoID AND UserID = @UserID", KeyParameters(jimushoID, userID), timeout)
            Dim pc As ParameterCollection = KeyParameters(jimushoID, userID)
            pc.Add("@Informationfingerveins", informationfingerveins)
            pc.Add("@Informationfingerveins2", informationfingerveins2)
            pc.Add("@Informationfingerveins3", informationfingerveins3)
            pc.Add("@Informationfingerveins4", informationfingerveins4)
            pc.Add("@Informationfingerveins5", informationfingerveins5)
            pc.Add("@Informationfingerveins6", informationfingerveins6)
            pc.Add("@Informationfingerveins7", informationfingerveins7)
            pc.Add("@Informationfingerveins8", informationfingerveins8)
            pc.Add("@Informationfingerveins9", informationfingerveins9)
            pc.Add("@Informationfingerveins10", informationfingerveins10)
            ' Any Nothing argument among these values is stored as DBNull through
            ' ParameterCollection.Add.
            pc.Add("@Comments", comments)
            pc.Add("@Comments2", comments2)
            pc.Add("@Comments3", comments3)
            pc.Add("@Comments4", comments4)
            pc.Add("@Comments5", comments5)
            pc.Add("@Comments6", comments6)
            pc.Add("@Comments7", comments7)
            pc.Add("@Comments8", comments8)
            pc.Add("@Comments9", comments9)
            pc.Add("@Comments10", comments10)
            ExecUpdate(con, tran, "INSERT INTO T_FwkJomonInfo (JimushoID, UserID, Informationfingerveins, Informationfingerveins2, Informationfingerveins3, Informationfingerveins4, Informationfingerveins5, Informationfingerveins6, Informationfingerveins7, Informationfingerveins8, Informationfingerveins9, Informationfingerveins10, Comments, Comments2, Comments3, Comments4, Comments5, Comments6, Comments7, Comments8, Comments9, Comments10) VALUES (@JimushoID, @UserID, @Informationfingerveins, @Informationfingerveins2, @Informationfingerveins3, @Informationfingerveins4, @Informationfingerveins5, @Informationfingerveins6, @Informationfingerveins7, @Informationfingerveins8, @Informationfingerveins9, @Informationfingerveins10, @Comments, @Comments2, @Comments3, @Comments4, @Comments5, @Comments6, @Comments7, @Comments8, @Comments9, @Comments10)", pc, timeout)
        End Sub

        ''' <summary>
        ''' ユーザー。無ければ Nothing
        ''' </summary>
        Public Function GetUserInfo(ByVal jimushoID As String, ByVal userID As String, ByVal con As SqlConnection, ByVal tran As SqlTransaction, ByVal timeout As Integer) As UserInfoResultData
            ' ToUserInfoList maps every returned row, and FirstOrDefault gives Nothing when none
            ' matched.
            Dim ds As DataSet = ExecSelect(con, tran, "SELECT JimushoID, UserID FROM M_FwkUserInfo WHERE JimushoID = @JimushoID AND UserID = @UserID", KeyParameters(jimushoID, userID), Function() NewDataSet("UserInfo"), timeout)
            Return ToUserInfoList(ds).FirstOrDefault()
        End Function

        ''' <summary>
        ''' 事務所の全ユーザー (UserID 順)
        ''' </summary>
        Public Function GetUserInfoList(ByVal jimushoID As String, ByVal con As SqlConnection, ByVal tran As SqlTransaction, ByVal timeout As Integer) As UserInfoResultData()
            ' userID is passed as Nothing, so @UserID becomes a DBNull parameter that this SQL
            ' never refers to.
            Dim ds As DataSet = ExecSelect(con, tran, "SELECT JimushoID, UserID FROM M_FwkUserInfo WHERE JimushoID = @JimushoID ORDER BY UserID", KeyParameters(jimushoID, Nothing), Function() NewDataSet("UserInfo"), timeout)
            Return ToUserInfoList(ds)
        End Function

        ''' <summary>
        ''' 顧問先のサブシステムを許可されたユーザー (M_FwkKomonsakiPermission)。komonsakiUserOnly なら顧問先ユーザーだけ
        ''' </summary>
        Public Function GetUserInfoListByKomonsakiPermission(ByVal jimushoID As String, ByVal komonsakiID As String, ByVal subSystemID As String, ByVal komonsakiUserOnly As Boolean, ByVal con As SqlConnection, ByVal tran As SqlTransaction, ByVal timeout As Integer) As UserInfoResultData()
            ' As in GetUserInfoList, only @JimushoID from the key pair is used. The Komonsaki and
            ' subsystem parameters are added to the same collection.
            Dim pc As ParameterCollection = KeyParameters(jimushoID, Nothing)
            pc.Add("@KomonsakiID", komonsakiID)
            pc.Add("@SubSystemID", subSystemID)
            ' The INNER JOIN keeps only users who have a permission row for this Komonsaki and
            ' subsystem. The LEFT JOIN to M_FwkUserSetting keeps users who have no settings row.
            Dim sql As String = "SELECT u.JimushoID, u.UserID FROM M_FwkUserInfo u" &
                " INNER JOIN M_FwkKomonsakiPermission p ON p.JimushoID = u.JimushoID AND p.UserID = u.UserID" &
                " LEFT JOIN M_FwkUserSetting s ON s.JimushoID = u.JimushoID AND s.UserID = u.UserID" &
                " WHERE u.JimushoID = @JimushoID AND p.KomonsakiID = @KomonsakiID AND p.SubSystemID = @SubSystemID"
            If komonsakiUserOnly Then
                ' ISNULL treats users with no settings row as 0, so those users are dropped when
                ' komonsakiUserOnly is True.
                sql &= " AND ISNULL(s.IsKomonsakiUser, 0) = 1"
            End If
            ' ORDER BY is appended after the optional filter so that it stays at the end of the
            ' statement.
            Return ToUserInfoList(ExecSelect(con, tran, sql & " ORDER BY u.UserID", pc, Function() NewDataSet("UserInfo"), timeout))
        End Function

        Public Function InsertUserInfo(ByVal jimushoID As String, ByVal userID As String, ByVal con As SqlConnection, ByVal tran As SqlTransaction, ByVal timeout As Integer) As Integer
            ' Inserts only the key columns and returns the ExecUpdate result. The other columns of
            ' M_FwkUserInfo are left to the table.
            Return ExecUpdate(con, tran, "INSERT INTO M_FwkUserInfo (JimushoID, UserID) VALUES (@JimushoID, @UserID)", KeyParameters(jimushoID, userID), timeout)
        End Function

        ''' <summary>
        ''' ユーザー設定 (M_FwkUserSetting) の列 columns (カンマ区切り) の行
        ''' </summary>
        Public Function GetUserSetting(ByVal jimushoID As String, ByVal userID As String, ByVal columns As String, ByVal con As SqlConnection, ByVal tran As SqlTransaction, ByVal timeout As Integer) As DataSet
            ' columns goes into the SQL text exactly as given, so it must be a list of
            ' M_FwkUserSetting column names such as "ColA, ColB". The returned table has those
            ' columns, or no rows when the user has no settings row.
            Return ExecSelect(con, tran, "SELECT " & columns & " FROM M_FwkUserSetting WHERE JimushoID = @JimushoID AND UserID = @UserID", KeyParameters(jimushoID, userID), Function() NewDataSet("UserSetting"), timeout)
        End Function

        ''' <summary>
        ''' ユーザー設定の列 (values のキー) を書く。行が無ければ作る
        ''' </summary>
        Public Function SetUserSetting(ByVal jimushoID As String, ByVal userID As String, ByVal values As Dictionary(Of String, Object), ByVal con As SqlConnection, ByVal tran As SqlTransaction, ByVal timeout As Integer) As Integer
            Dim pc As ParameterCollection = KeyParameters(jimushoID, userID)
            ' Each key becomes a parameter named "@" plus the key, so every key must work both as
            ' a column name and as a parameter name. A Nothing value is stored as DBNull.
            For Each item In values
                pc.Add("@" & item.Key, item.Value)
            Next
            ' For keys A and B, this builds "UPDATE M_FwkUserSetting SET A = @A, B = @B" followed
            ' by the key filter. values needs at least one key, because with none the SET list is
            ' empty and the statement is not valid SQL.
            Dim sql As String = "UPDATE M_FwkUserSetting SET " & String.Join(", ", values.Keys.Select(Function(k) k & " = @" & k)) & " WHERE JimushoID = @JimushoID AND UserID = @UserID"
            Dim count As Integer = ExecUpdate(con, tran, sql, pc, timeout)
            ' A count of 0 means the user has no settings row yet, so one is inserted using the
            ' same keys and parameters. Columns not named in values are left to the table. The
            ' method returns the count from whichever statement ran last, normally 1.
            If count = 0 Then
                sql = "INSERT INTO M_FwkUserSetting (JimushoID, UserID, " & String.Join(", ", values.Keys) & ") VALUES (@JimushoID, @UserID, " & String.Join(", ", values.Keys.Select(Function(k) "@" & k)) & ")"
                count = ExecUpdate(con, tran, sql, pc, timeout)
            End If
            Return count
        End Function

        Private Shared Function ToUserInfoList(ByVal ds As DataSet) As UserInfoResultData()
            ' Builds one UserInfoResultData per row, passing JimushoID and UserID through
            ' NullReplace.NStr. An empty table gives an empty array rather than Nothing, so
            ' callers can loop over the result without a null check.
            Return ds.Tables(0).Rows.Cast(Of DataRow)().Select(Function(r) New UserInfoResultData With {.JimushoID = NullReplace.NStr(r("JimushoID")), .UserID = NullReplace.NStr(r("UserID"))}).ToArray()
        End Function

        Private Shared Function KeyParameters(ByVal jimushoID As String, ByVal userID As String) As ParameterCollection
            Dim pc As New ParameterCollection
            pc.Add("@JimushoID", jimushoID)
            pc.Add("@UserID", userID)
            Return pc
        End Function

    End Class

End Namespace
