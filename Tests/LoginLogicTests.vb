Imports System.Reflection
Imports Jalnorex.EpapCloud.EpapWebapi.Model
Imports Jalnorex.Pap05.Framework.Data
Imports Jalnorex.Pap05.Framework.Library
Imports Jalnorex.Pap05.Framework.UI.ServiceGateway
Imports ePAPMigration
Imports Level = Jalnorex.Pap05.Framework.Data.ExclusionResultData.ExclusionLevel
Imports Param = Jalnorex.Pap05.Framework.Data.ExclusionResultData.ExclusionParameters

''' <summary>Logins, users, record locks, client check-out, the message board, process logs and numbering, through the gateways. Id: this run's office (or user) ID.</summary>
Public Class LoginLogicTests

    ''' <summary>
    ''' Drives the login, user, lock, check-out, message-board, process-log and numbering gateways
    ''' against the shared, persistent database. Each test builds contexts with Ctx, acts through
    ''' one gateway, and checks the result through the gateway or by reading tables directly with
    ''' UserCheckDac or the Sql helper. Each test undoes what it wrote in a Finally block, by
    ''' calling the gateway or by deleting rows by office ID. Array literals of several gateway
    ''' calls are evaluated left to right, so their order is part of each check.
    ''' </summary>
    Private ReadOnly Id As String = "L" & Guid.NewGuid().ToString("N").Substring(0, 9)

    ''' <summary>
    ''' When jimushoID is Nothing, the office falls back to Id; Ctx("u1") is user u1 in this run's
    ''' office. c.User is set without being created here, so a new context must already hold a User.
    ''' </summary>
    Private Function Ctx(ByVal userID As String, Optional ByVal jimushoID As String = Nothing) As UserContextData
        Dim c As New UserContextData With {.JimushoID = If(jimushoID, Id), .SubSystemID = "Fwk"}
        c.User.UserID = userID
        Return c
    End Function

    Private Shared Function Ids(ByVal users As UserInfoResultData()) As String()
        Return users.Select(Function(u) u.UserID).ToArray()
    End Function

    ''' <summary>
    ''' Returns one column of the first table as strings, in row order, because the callers compare
    ''' ordered arrays.
    ''' </summary>
    Private Shared Function Col(ByVal ds As DataSet, ByVal name As String) As String()
        Return ds.Tables(0).Rows.Cast(Of DataRow)().Select(Function(r) NullReplace.NStr(r(name))).ToArray()
    End Function

    <Fact>
    Public Sub LoginIsSeenBy003AndKeptUntilLogoutAndFlags()
        ' Uses a fixed office ID instead of Id, because SelectLoginALL is queried for that office;
        ' t1, t2 and stale are terminal GUIDs.
        Dim gw As New FwkLoginLogicGW, c = Ctx(Id, "Jalnorex00"), t1 = Guid.NewGuid().ToString(), t2 = Guid.NewGuid().ToString(), stale = Guid.NewGuid().ToString()
        ' The current backup-exclusion flag is saved so the Finally block can restore it.
        Dim saved As Boolean = gw.GetBackupExclusion(c)
        ' seen reports whether exactly one login row with that terminal GUID exists in the office.
        Dim seen = Function(t As String) New UserCheckDac().SelectLoginALL("Jalnorex00").Tables("LoginUser").Select("TerminalGuid = '" & t & "'").Length = 1
        Try
            ' A login row for another user, last updated two hours ago; after the next login it is
            ' expected to be gone.
            Sql("INSERT INTO T_FwkLoginUser (JimushoID, TerminalGuid, UserID, LastUpdateTime) VALUES ('Jalnorex00', @p0, @p1, @p2)", stale, Id & "x", Now.AddHours(-2))
            Assert.Equal(0, gw.Login(c, t1, "PC1", 30, 0).Code)
            Assert.Equal({True, False}, {seen(t1), seen(stale)})
            ' The same user logging in from PC2 with last argument 0 is refused with code 1 and a
            ' message naming the user and PC1.
            Dim other = gw.Login(c, t2, "PC2", 30, 0)
            Assert.Equal("1" & Id & " は PC1 でログイン中です。", other.Code & other.Message)
            ' Repeating the login with 1 succeeds and removes the PC1 session.
            Assert.Equal(0, gw.Login(c, t2, "PC2", 30, 1).Code)
            Assert.False(seen(t1))
            gw.PollingUser(c, t2)
            gw.FwkAutocloseOff(c)
            ' RowVersion is expected to be 3 after the forced login, PollingUser and
            ' FwkAutocloseOff.
            Assert.Equal({"3"}, Col(New FwkUserInfoLogicGW().GetLoginUserByTerminalGuid(c, t2), "RowVersion"))
            gw.DeleteLoginUser(c, t2)
            Assert.False(seen(t2))
            Assert.False(gw.GetDwldSetupFlg() OrElse gw.GetePAPSetupFlg(c))
            ' Flips the flag to check that the write takes effect; the Finally block puts back the
            ' saved value.
            gw.SetBackupExclusion(c, Not saved)
            Assert.Equal(Not saved, gw.GetBackupExclusion(c))
        Finally
            gw.SetBackupExclusion(c, saved)
            ' Deletes all three terminals even when a row is already gone, so DeleteLoginUser must
            ' accept missing rows.
            For Each t In {t1, t2, stale}
                gw.DeleteLoginUser(c, t)
            Next
        End Try
    End Sub

    <Fact>
    Public Sub UsersAndTheirSettings()
        Dim gw As New FwkUserInfoLogicGW, c = Ctx("u1")
        Try
            ' The IDs are passed as u2, u1 but listed back as u1, u2.
            Call New FwkLoginLogicGW().SetUserInfo(c, New LoginGroupModel With {.UserIDList = New List(Of String) From {"u2", "u1"}})
            Assert.Equal("u2", gw.GetUserInfo(c, "u2").UserID)
            Assert.Null(gw.GetUserInfo(c, "u3"))
            Assert.Equal({"u1", "u2"}, Ids(gw.GetUserInfoList(c)))
            ' The button is read before SetSupplyOrderInfo (which returns 1) and again after it,
            ' giving False then True.
            Assert.Equal({False, True}, {gw.GetDisplaySupplyOrderButton(c), gw.SetSupplyOrderInfo(c, True, "ord1", "pw") = 1 AndAlso gw.GetDisplaySupplyOrderButton(c)})
            Assert.Equal({"ord1"}, Col(gw.GetSupplyOrderInfo(c), "SupplyOrderID"))
            gw.SetPrintItemSettingKbn(c, "1") : gw.SetZaiUserSetteiMenuKbn(c, "2") : gw.SetNkyUserSetteiMenuKbn(c, "3")
            ' Settings are per user: u2, never set, reads an empty string.
            Assert.Equal({"1", "2", "3", ""}, {gw.GetPrintItemSettingKbn(c), gw.GetZaiUserSetteiMenuKbn(c), gw.GetNkyUserSetteiMenuKbn(c), gw.GetPrintItemSettingKbn(Ctx("u2"))})
            Sql("INSERT INTO M_FwkKomonsakiPermission (JimushoID, KomonsakiID, SubSystemID, UserID) VALUES (@p0, 'K1', 'Zai', 'u1'), (@p0, 'K1', 'Zai', 'u2')", Id)
            Sql("INSERT INTO M_FwkUserSetting (JimushoID, UserID, IsKomonsakiUser) VALUES (@p0, 'u2', 1)", Id)
            Assert.Equal({"u1", "u2"}, Ids(gw.GetUserInfoListByKomonsakiPermission(c, "K1", "Zai", False)))
            ' With True only users flagged IsKomonsakiUser are kept, so u1 drops out.
            Assert.Equal({"u2"}, Ids(gw.GetUserInfoListByKomonsakiPermission(c, "K1", "Zai", True)))
        Finally
            For Each t As String In {"M_FwkUserInfo", "M_FwkUserSetting", "M_FwkKomonsakiPermission"}
                Sql("DELETE FROM " & t & " WHERE JimushoID = @p0", Id)
            Next
        End Try
    End Sub

    <Fact>
    Public Sub SecondLockOnALockedRecordIsRefused()
        Dim gw As New FwkExclusionLogicGW, a = Ctx("userA"), b = Ctx("userB")
        ' p builds lock parameters from a client, subsystem and function ID.
        Dim p = Function(k As String, s As String, f As String) New Param With {.KomonsakiID = k, .SubSystemID = s, .FuncID = f}
        Try
            Dim first = gw.ExclusionRegister(a, p("K1", "S1", "F1"), Level.Func, False)
            Assert.True(first.Result)
            Dim second = gw.ExclusionRegister(b, p("K1", "S1", "F1"), Level.Func, False)
            ' The second lock on the same client, subsystem and function fails, and the message
            ' names the holder.
            Assert.Equal("False userA が使用中です。", second.Result & " " & second.Message)
            Assert.Equal({"userA"}, Col(second.ExclusionData, "UserID"))
            ' At function level a different FuncID is free, even on the same client and subsystem.
            Assert.True(gw.ExclusionRegister(b, p("K1", "S1", "F2"), Level.Func, False).Result)
            Dim chk = Function(k As String, sub_ As String, l As Level, n As Boolean) gw.ExclusionCheck(b, p(k, sub_, "F3"), l, n).Result
            ' b checks F3 at widening levels: subsystem S1 of K1 is held and S2 is free; K1 at
            ' client level is held; K9 is free; office level is held because the office has locks.
            Assert.Equal({False, True, False, True, False}, {chk("K1", "S1", Level.SubSystem, False), chk("K1", "S2", Level.SubSystem, False), chk("K1", "S2", Level.Komonsaki, False), chk("K9", "S2", Level.Komonsaki, False), chk("K9", "S2", Level.Jimusho, False)})
            ' a lock without SubSystemID holds every subsystem only when IsNullAll
            gw.ExclusionRegister(a, p("K2", Nothing, "F1"), Level.Func, False)
            ' S9 has no lock of its own, so the only possible conflict is a's subsystem-less lock
            ' on K2.
            Assert.Equal({False, True}, {chk("K2", "S9", Level.SubSystem, True), chk("K2", "S9", Level.SubSystem, False)})
            ' a now holds two F1 locks, on K1 and on K2.
            Assert.Equal(2, gw.GetExclusionByFuncID(a, "F1").Tables(0).Rows.Count)
            ' b's only lock in S1 is F2, because its F1 attempt was refused.
            Assert.Equal({"F2"}, Col(gw.GetExclusionByUserIDSubSystemID(b, "S1"), "FuncID"))
            a.Komonsaki.KomonsakiID = "K3"
            ' Moves the lock identified by the GUID to the context's current client, K3.
            Assert.True(gw.ExclusionChangeKomon(a, New Param With {.ExclusionGuid = first.ExclusionGuid}))
            Dim moved = p("K3", "S1", "F1")
            ' Releasing without the lock's GUID returns False; with the GUID it succeeds.
            Assert.False(gw.ExclusionReleace(a, moved, True))
            moved.ExclusionGuid = first.ExclusionGuid
            Assert.True(gw.ExclusionReleace(a, moved, True))
            Assert.True(gw.ExclusionRegister(b, p("K1", "S1", "F1"), Level.Func, False).Result)
            ' Removes every lock b holds, so its S1 list is empty afterwards.
            gw.ClearMyExclusion(b)
            Assert.Empty(Col(gw.GetExclusionByUserIDSubSystemID(b, "S1"), "FuncID"))
        Finally
            For Each u In {a, b}
                gw.ClearMyExclusion(u)
            Next
        End Try
    End Sub

    <Fact>
    Public Sub CheckOutCheckInAndACheckInOfAClientNotCheckedOut()
        Dim gw As New FwkMobileControlLogicGW, c = Ctx("u1")
        Try
            ' u1 checks out K1 for the current year only; u2 checks out K2 without that
            ' restriction.
            gw.CheckOut(c, "u1", "K1", True)
            gw.CheckOut(c, "u2", "K2", False)
            Assert.Equal({True, True, False, False}, {gw.IsCheckOut(c, "K1"), gw.IsTounenOnly(c, "K1"), gw.IsTounenOnly(c, "K2"), gw.IsCheckOut(c, "K3")})
            Assert.Equal({"K1"}, Col(gw.GetCheckOutList(c, "u1"), "KomonsakiID"))
            Assert.Equal({"K1", "K2"}, Col(gw.GetCheckOutListAll(c), "KomonsakiID"))
            Assert.Equal(2, New UserCheckDac().SelectMobileControl(Id).Tables("MobileControl").Rows.Count)
            gw.CheckIn(c, "u1", "K1")
            ' The gateway's error reaches the caller wrapped in TargetInvocationException;
            ' checking in a client that is no longer checked out raises
            ' Pap05InvalidOperationException.
            Dim ex = Assert.Throws(Of TargetInvocationException)(Sub() gw.CheckIn(c, "u1", "K1"))
            Assert.IsType(Of Pap05InvalidOperationException)(ex.InnerException)
            ' A repeated check-out of K2 by u2 leaves no check-outs at all, so it cancels the
            ' earlier one instead of adding another.
            gw.CheckOut(c, "u2", "K2", False)
            Assert.Empty(Col(gw.GetCheckOutListAll(c), "KomonsakiID"))
            Sql("INSERT INTO M_FwkMobileUser (JimushoID, UserID) VALUES (@p0, 'u1')", Id)
            Sql("INSERT INTO M_FwkMyNumberExcludeKomonsaki (JimushoID, KomonsakiID) VALUES (@p0, 'K1')", Id)
            Assert.Equal({True, False}, {gw.IsMobileUser(c, Id, "u1"), gw.IsMobileUser(c, Id, "u2")})
            Assert.Equal({True, False}, {gw.IsExcludeMyNumber(c, "K1"), gw.IsExcludeMyNumber(c, "K2")})
        Finally
            For Each t As String In {"T_FwkMobileControl", "M_FwkMobileUser", "M_FwkMyNumberExcludeKomonsaki"}
                Sql("DELETE FROM " & t & " WHERE JimushoID = @p0", Id)
            Next
        End Try
    End Sub

    <Fact>
    Public Sub MessageBoardPostsAndReadState()
        Dim gw As New FwkMessageBoardLogicGW, c = Ctx("u1")
        Dim g1 As String = gw.InsertBoard(c, "t1", "c1", True)
        ' The pause gives g2 a later timestamp, so the newest-first order below is stable.
        Threading.Thread.Sleep(20)
        Dim g2 As String = gw.InsertBoard(c, "t2", "c2", False)
        Dim o = Ctx("u1", "O" & Id.Substring(1))   ' the same user ID in another office, which has read its post
        Dim g3 As String = gw.InsertBoard(o, "t3", "c3", False)
        Dim otherRead As DataSet = gw.GetData(o)
        ' Marks the other office's only post as read.
        otherRead.Tables(0).Rows(0)("ReadFlg") = 1
        gw.UpdateUser(o, otherRead)
        Try
            ' Posts are listed newest first.
            Assert.Equal({"t2", "t1"}, Col(gw.GetData(c), "Title"))
            ' The status bar shows the newest unread title.
            Assert.Equal("t2", gw.GetDataForStatusBar(c))
            Dim read As DataSet = gw.GetData(c)
            read.Tables(0).Rows(0)("ReadFlg") = 1
            ' Only t2's row stays in the set, so the update reports 1 row and t1 becomes the
            ' newest unread.
            read.Tables(0).Rows.RemoveAt(1)
            Assert.Equal(1, gw.UpdateUser(c, read))
            Assert.Equal("t1", gw.GetDataForStatusBar(c))
            Assert.Equal(1, gw.UpdateBoard(c, g1, "t1b", "c1b", False))
            ' Renaming reports 3 rows. Afterwards u1 sees t2 as unread again, while u9 keeps the
            ' read mark and sees t1b as its newest unread.
            Assert.Equal(3, gw.RenameUser(c, "u1", "u9", Nothing, Nothing))
            Assert.Equal("t2", gw.GetDataForStatusBar(c))
            Assert.Equal("t1b", gw.GetDataForStatusBar(Ctx("u9")))
            Assert.Equal(1, gw.DeleteUser(c, "u9", Nothing, Nothing))
            ' Both posts in this office are deleted.
            Assert.Equal(2, gw.DeleteData(c, New ArrayList From {g1, g2}))
            Assert.Empty(Col(gw.GetData(c), "Title"))
            ' The other office's post is still marked read there, so deletes in this office did
            ' not touch it.
            Assert.Equal("", gw.GetDataForStatusBar(o))   ' still read there
        Finally
            ' Repeats the deletes in case an assertion failed first; a post already gone is
            ' tolerated.
            gw.DeleteData(c, New ArrayList From {g1, g2})
            gw.DeleteData(o, New ArrayList From {g3})
        End Try
    End Sub

    <Fact>
    Public Sub ProcessLogsAreNumberedAndOldOnesDeleted()
        Dim gw As New FwkProcessLoggingLogicGW, c = Ctx("u1")
        Try
            Dim start = gw.GetStartLogInfo(c, New ProcessLoggingData With {.ProcessName = "P"})
            ' The start record is stamped with the current time.
            Assert.InRange(start.StartDateTime, Now.AddMinutes(-1), Now)
            gw.EntryLog(c, start, "A")
            ' The array overload pairs contexts, start records and class names by index, so C is
            ' logged for u2.
            gw.EntryLogArray(c, {c, Ctx("u2")}, {start, start}, {"B", "C"})
            gw.EntryLogArray2(c, {c}, {"D"})
            Dim logs = Sql("SELECT LogNumber, UserID, ClassName, ProcessName FROM T_FwkProcessLog WHERE JimushoID = @p0 ORDER BY LogNumber", Id)
            ' Log numbers run 1 to 4 without gaps across the three entry methods.
            Assert.Equal({"1A", "2B", "3C", "4D"}, logs.Rows.Cast(Of DataRow)().Select(Function(r) r("LogNumber").ToString() & r("ClassName").ToString()).ToArray())
            Assert.Equal({"u1", "u2", "P"}, {logs.Rows(0)("UserID"), logs.Rows(2)("UserID"), logs.Rows(0)("ProcessName")})
            Dim count = Function(days As Integer)
                            gw.DeleteOldLog(c, days)
                            Return Sql("SELECT LogNumber FROM T_FwkProcessLog WHERE JimushoID = @p0", Id).Rows.Count
                        End Function
            ' Keeping one day leaves all 4 rows; a cutoff of -1 days lies in the future and
            ' deletes them all.
            Assert.Equal({4, 0}, {count(1), count(-1)})
        Finally
            ' Only the numbering row is left to remove, because count(-1) already deleted the
            ' logs.
            Sql("DELETE FROM T_FwkLogSaiban WHERE JimushoID = @p0", Id)
        End Try
    End Sub

    <Fact>
    Public Sub NumbersNeverRepeat()
        Dim gw As New FwkSaibanLogicGW, c = Ctx("u1")
        Try
            ' Each key has its own counter, and GetLogNumber keeps a counter separate from
            ' GetNumber, so A starts again at 1 there.
            Assert.Equal({1, 2, 1, 1}, {gw.GetNumber(c, "A"), gw.GetNumber(c, "A"), gw.GetNumber(c, "B"), gw.GetLogNumber(c, "A")})
            ' Six concurrent requests must yield exactly 3 to 8 once sorted: no number is repeated
            ' or skipped.
            Dim numbers = Enumerable.Range(0, 6).AsParallel().Select(Function(i) gw.GetNumber(c, "A")).ToArray()
            Assert.Equal({3, 4, 5, 6, 7, 8}, numbers.OrderBy(Function(n) n).ToArray())
        Finally
            Sql("DELETE FROM T_FwkSaiban WHERE JimushoID = @p0", Id)
            Sql("DELETE FROM T_FwkLogSaiban WHERE JimushoID = @p0", Id)
        End Try
    End Sub

End Class
