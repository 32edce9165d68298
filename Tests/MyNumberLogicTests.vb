Imports Jalnorex.Pap05.Framework.Data
Imports Jalnorex.Pap05.Framework.UI.ServiceGateway

''' <summary>
''' Drives the number-issuing and number-lookup gateways against real tables, each test using an
''' office of its own.
''' </summary>
Public Class MyNumberLogicTests

    ''' <summary>A context of an office of its own (the shared database keeps other tests' rows).</summary>
    Private Shared Function NewContext() As UserContextData
        ' "N" plus 9 hex digits. NaibuID 7 is the value that ResetMyNumberIDWithRecalc is later
        ' given.
        Dim ctx As New UserContextData With {.JimushoID = "N" & Guid.NewGuid().ToString("N").Substring(0, 9), .SubSystemID = "Sub1"}
        ctx.User.UserID = "user1"
        ctx.Komonsaki.KomonsakiID = "K1"
        ctx.Komonsaki.NaibuID = 7
        Return ctx
    End Function

    ''' <summary>Runs sql on NMDB with @p0, @p1, ... and returns its rows.</summary>
    Private Shared Function Sql(ByVal text As String, ByVal ParamArray values() As Object) As DataTable
        Return SqlOn("NMDB", text, values)
    End Function

    ''' <summary>
    ''' The basic-info row with the name is written only when a name is passed.
    ''' </summary>
    Private Shared Sub AddNumber(ByVal ctx As UserContextData, ByVal numberID As Integer, ByVal komonsakiID As String, ByVal number As String, Optional ByVal name As String = Nothing)
        Sql("INSERT INTO T_FwkMyNumber (JimushoID, NumberID, KomonsakiID, MyNumber) VALUES (@p0, @p1, @p2, @p3)", ctx.JimushoID, numberID, komonsakiID, number)
        If name IsNot Nothing Then Sql("INSERT INTO T_FwkMyNumberBasicInfo (JimushoID, NumberID, Name) VALUES (@p0, @p1, @p2)", ctx.JimushoID, numberID, name)
    End Sub

    <Fact>
    Public Sub NumbersCountUpPerOfficeAndYearAndCatchUpWithStoredIDs()
        Dim ctx = NewContext(), gw As New FwkMyNumberSaibanLogicGW
        ' Numbers count 1, 2 within one office. Log numbers count separately for each year, so
        ' 2025 starts again at 1, and a fresh office also starts at 1.
        Assert.Equal({1, 2}, {gw.GetNumber(ctx, Nothing, Nothing), gw.GetNumber(ctx, Nothing, Nothing)})
        Assert.Equal({1, 2, 1}, {gw.GetLogNumber(ctx, 2024, Nothing, Nothing), gw.GetLogNumber(ctx, 2024, Nothing, Nothing), gw.GetLogNumber(ctx, 2025, Nothing, Nothing)})
        Assert.Equal(1, gw.GetNumber(NewContext(), Nothing, Nothing))
        ' On the caller's connection and transaction: rolled back, the number is given again.
        Using con As New SqlConnection("Data Source=(local)\Pap05;Initial Catalog=Pap05DB;Integrated Security=True")
            con.Open()
            Dim tran = con.BeginTransaction()
            Assert.Equal(3, gw.GetNumber(ctx, con, tran))
            tran.Rollback()
        End Using
        Assert.Equal(3, gw.GetNumber(ctx, Nothing, Nothing))
        AddNumber(ctx, 50, "K1", "123456789012")
        ' After a stored row with NumberID 50, UpdateCurrentNumber moves the counter, so the next
        ' number is 51.
        gw.UpdateCurrentNumber(ctx)
        Assert.Equal(51, gw.GetNumber(ctx, Nothing, Nothing))
    End Sub

    <Fact>
    Public Sub NumberIsFoundForItsClientAndNotForAnother()
        Dim ctx = NewContext(), gw As New FwkMyNumberUtilLogicGW
        AddNumber(ctx, 1, "K1", "123456789012")
        ' ID 2 has an empty number, and GetMyNumberList is expected to leave it out, giving keys
        ' {1}.
        AddNumber(ctx, 2, "K1", "")
        AddNumber(ctx, 3, "K2", "210987654321")
        Assert.Equal("123456789012", gw.GetMyNumber(ctx, "K1", 1))
        ' Asking for ID 1 under a different client, or under another office, gives an empty
        ' string.
        Assert.Equal("", gw.GetMyNumber(ctx, "K2", 1))
        Assert.Equal("", gw.GetMyNumber(NewContext(), "K1", 1))
        Assert.Equal({1}, gw.GetMyNumberList(ctx, "K1", New List(Of Integer) From {1, 2, 3}).Keys)
        Assert.Equal({3}, gw.GetMyNumberAllList(ctx, "K2").Keys)
        Assert.True(gw.IsMyNumberRecordExist(ctx, "K1"))
        Assert.False(gw.IsMyNumberRecordExist(ctx, "K9"))
        ' A number held by another person of the same client is a duplicate; its own holder's is not.
        Assert.True(gw.IsMyNumberExist(ctx, "K1", 0, "123456789012"))
        Assert.False(gw.IsMyNumberExist(ctx, "K1", 1, "123456789012"))
        Assert.False(gw.IsMyNumberExist(ctx, "K2", 0, "123456789012"))
    End Sub

    <Fact>
    Public Sub NumberExistenceIsFoundByClientAndName()
        Dim ctx = NewContext(), gw As New FwkMyNumberUtilLogicGW
        AddNumber(ctx, 1, "K1", "123456789012", "山田太郎")
        AddNumber(ctx, 3, "K2", "210987654321", "佐藤花子")
        Dim settings As New CFwkMyNumberSettingInfoData
        ' Each row pairs a client ID with a name. Only K1's 山田太郎 and K2's 佐藤花子 exist, so the
        ' expected results are True, False, True, with IDs 1 and 3.
        For Each pair In {({"K1", "山田太郎"}), ({"K2", "山田太郎"}), ({"K2", "佐藤花子"})}
            settings.Tables(0).Rows.Add(pair(0), pair(1))
        Next
        Dim rows = gw.GetMyNumberExistByName(ctx, settings).Tables(0).Rows
        Assert.Equal({True, False, True}, rows.Cast(Of DataRow).Select(Function(r) CBool(r("IsExist"))))
        Assert.Equal({1, 3}, {rows(0)("NumberID"), rows(2)("NumberID")})
        ' Without the database: the caller's number master says K2's 佐藤花子 has no number.
        Dim numbers As New DataSet, names As New DataSet
        ' The database-free version reads these datasets. Because ID 3's number is empty in them,
        ' the third row becomes False.
        numbers.Tables.Add().Columns.AddRange({New DataColumn("NumberID", GetType(Integer)), New DataColumn("KomonsakiID"), New DataColumn("MyNumber")})
        numbers.Tables(0).Rows.Add(3, "K2", "")
        names.Tables.Add().Columns.AddRange({New DataColumn("NumberID", GetType(Integer)), New DataColumn("Name")})
        names.Tables(0).Rows.Add(3, "佐藤花子")
        Assert.False(CBool(gw.GetMyNumberExistByNameDBLess(ctx, settings, numbers, names).Tables(0).Rows(2)("IsExist")))
    End Sub

    <Fact>
    Public Sub LockStatusIsChangedAndReadBack()
        Dim ctx = NewContext(), gw As New FwkMyNumberUtilLogicGW
        ' A new office starts unlocked, and the status is kept per office.
        Assert.Equal(FwkConst.MyNumberLockStatus.Unlocked, gw.GetMyNumberLockStatus(ctx))
        gw.UpdateMyNumberLockStatus(ctx, FwkConst.MyNumberLockStatus.Locked)
        Assert.Equal(FwkConst.MyNumberLockStatus.Locked, gw.GetMyNumberLockStatus(ctx))
        Assert.Equal(FwkConst.MyNumberLockStatus.Unlocked, gw.GetMyNumberLockStatus(NewContext()))
        gw.UpdateMyNumberLockStatus(ctx, FwkConst.MyNumberLockStatus.Unlocked)
        Assert.Equal(FwkConst.MyNumberLockStatus.Unlocked, gw.GetMyNumberLockStatus(ctx))
    End Sub

    <Fact>
    Public Sub VisibleInputIsAllowedOnlyForListedUsers()
        Dim ctx = NewContext(), gw As New FwkMyNumberUtilLogicGW
        Assert.False(gw.IsInputAuthiID(ctx))
        ' Allowed only after this user is listed for this office.
        Sql("INSERT INTO T_FwkMyNumberInputUser (JimushoID, UserID) VALUES (@p0, @p1)", ctx.JimushoID, "user1")
        Assert.True(gw.IsInputAuthiID(ctx))
    End Sub

    <Fact>
    Public Sub NumberIsLinkedToSubsystemDataAndReset()
        Dim ctx = NewContext(), gw As New FwkMyNumberUtilLogicGW
        AddNumber(ctx, 1, "K1", "123456789012")
        Assert.False(gw.IsMyNumberExistWithTsushin(ctx, "K1", "Sub1"))
        ' Links number 1 to ctx's subsystem Sub1 and returns 1. Afterwards Sub1 reports a link and
        ' Sub2 does not.
        Assert.Equal(1, gw.InyoZeirishiMyNumber(ctx, 1))
        Assert.True(gw.IsMyNumberExistWithTsushin(ctx, "K1", "Sub1"))
        Assert.False(gw.IsMyNumberExistWithTsushin(ctx, "K1", "Sub2"))
        ' Resets the link by subsystem and client ID.
        gw.ResetMyNumberID(ctx, New ArrayList From {"Sub1"}, New ArrayList From {"K1"}, New ArrayList)
        Assert.False(gw.IsMyNumberExistWithTsushin(ctx, "K1", "Sub1"))
        gw.InyoZeirishiMyNumber(ctx, 1)
        ' Resets the link by subsystem and NaibuID 7 (the context's), after which the next issued
        ' number is 2, one past the stored NumberID 1.
        gw.ResetMyNumberIDWithRecalc(ctx, New ArrayList From {"Sub1"}, New ArrayList, New ArrayList From {7})
        Assert.False(gw.IsMyNumberExistWithTsushin(ctx, "K1", "Sub1"))
        Assert.Equal(2, New FwkMyNumberSaibanLogicGW().GetNumber(ctx, Nothing, Nothing))
    End Sub

    <Fact>
    Public Sub LogsAreRegisteredWithYearlyLogNumbers()
        Dim ctx = NewContext()
        AddNumber(ctx, 1, "K1", "123456789012")
        Dim gw As New FwkMyNumberUtilLogicGW
        ' IDs 1 and 99 are passed, but only one log is expected, for ID 1, with the client name
        ' taken from the dictionary.
        Dim logs = gw.CreateIkkatsuDeleteLogInfo(ctx, "一括削除", New List(Of Integer) From {1, 99}, New Dictionary(Of String, String) From {{"K1", "甲社"}}, True)
        Assert.Equal("DLT/一括削除/K1/甲社/1", String.Join("|", logs.Select(Function(l) String.Join("/", l.ShoriKbn, l.ShoriText, l.KomonsakiID, l.KomonsakiName, l.NumberID))))
        gw.LogRegist(ctx, logs)
        Dim personal As New CmmPersonalInfoLogInfoCollection From {New CmmPersonalInfoLogInfo With {.ShoriText = "住所変更", .KomonsakiID = "K1"}, New CmmPersonalInfoLogInfo With {.ShoriText = "氏名変更", .KomonsakiID = "K2"}}
        Call New FwkPersonalInfoUtilLogicGW().LogRegist(ctx, personal)
        ' Logs are filed under the current calendar year as Nendo.
        Dim t = Sql("SELECT LogNo, UserID, ShoriKbn, NumberID FROM T_FwkMyNumberLog WHERE JimushoID = @p0 AND Nendo = @p1", ctx.JimushoID, Today.Year)
        Assert.Equal("1/user1/DLT/1", String.Join("/", t.Rows(0).ItemArray))
        t = Sql("SELECT LogNo, ShoriText, KomonsakiID FROM T_FwkPersonalInfoLog WHERE JimushoID = @p0 ORDER BY LogNo", ctx.JimushoID)
        ' The two personal-info logs are numbered 2 and 3, following the deletion log's 1.
        Assert.Equal("2/住所変更/K1|3/氏名変更/K2", String.Join("|", t.Rows.Cast(Of DataRow).Select(Function(r) String.Join("/", r.ItemArray))))
    End Sub

End Class
