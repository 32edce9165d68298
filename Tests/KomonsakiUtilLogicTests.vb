Imports Jalnorex.Pap05.Framework.Data
Imports Jalnorex.Pap05.Framework.DataAccess
Imports Jalnorex.Pap05.Framework.UI.ServiceGateway

Public Class KomonsakiUtilLogicTests

    ''' <summary>
    ''' xUnit builds a new instance of this class for each test, so the gateway and the rows
    ''' inserted by the constructor are fresh per test.
    ''' </summary>
    Private ReadOnly gw As New FwkKomonsakiUtilLogicGW
    ''' <summary>Subsystems of this run (2024, 2025, 2026, another 2025) and an office of its own at client K1, NaibuID 2 (S(1)).</summary>
    Private ReadOnly S() As String, ctx As UserContextData

    ''' <summary>Clients 1 K1 S0 (unused) -> 2 K1 S1 -> 3 K1 S2 (unused); 4 K2 S1 (child of 2); 5 K1 S3; group G1 = 1, 2, 4.</summary>
    Public Sub New()
        ' A random six-character tag keeps office and subsystem IDs apart from rows left by other
        ' runs.
        Dim tag As String = Guid.NewGuid().ToString("N").Substring(0, 6)
        S = {"A" & tag, "B" & tag, "C" & tag, "D" & tag}
        ' The context sits on client K1 at NaibuID 2 in S(1), the row with UseFlg 1 whose
        ' ZennenNaibuID points back at 1.
        ctx = New UserContextData With {.JimushoID = "U" & tag, .SubSystemID = S(1)}
        ctx.Komonsaki.KomonsakiID = "K1"
        ctx.Komonsaki.NaibuID = 2
        ' NaibuID, KomonsakiID, subsystem, JigyoNendo, UseFlg, ZennenNaibuID, ParentNaibuID, GroupID, tax accountant, title, ChokusetsuJyuninFlg
        For Each line In {"1,K1,0,2024,0,,,G1,,,0", "2,K1,1,2025,1,1,,G1,Jiro,税理士,0", "3,K1,2,2026,0,2,,,,,0", "4,K2,1,2025,1,,2,G1,Jiro,税理士,1", "5,K1,3,2025,1,,,,,,0"}
            ' Empty fields become Nothing rather than empty strings.
            Dim k = line.Split(","c).Select(Function(v) If(v = "", Nothing, v)).ToArray()
            Sql("INSERT INTO M_CmmKomonsakiInfo (JimushoID, NaibuID, KomonsakiID) VALUES (@p0, @p1, @p2)", ctx.JimushoID, k(0), k(1))
            ' The subsystem field is an index into S, and KomonsakiName is "Name" plus the
            ' NaibuID, as GetSubSystemKomonDataInfo later reports.
            Sql("INSERT INTO T_FwkKomonsakiSubSystem (JimushoID, NaibuID, SubSystemID, KomonsakiName, JigyoNendo, UseFlg, ZennenNaibuID, ParentNaibuID, GroupID, KanyoZeirishiName, KanyoZeirishiKataGaki, ChokusetsuJyuninFlg)" &
                " VALUES (@p0, @p1, @p2, @p3, @p4, @p5, @p6, @p7, @p8, @p9, @p10, @p11)", ctx.JimushoID, k(0), S(CInt(k(2))), "Name" & k(0), k(3), k(4), k(5), k(6), k(7), k(8), k(9), k(10))
        Next
    End Sub

    ''' <summary>
    ''' Opens a separate connection to the local Pap05DB with Windows authentication; tests begin on
    ''' it the transaction passed to the transfer and connection variants.
    ''' </summary>
    Private Shared Function NewConnection(Optional db As String = "Pap05DB") As SqlConnection
        Dim con As New SqlConnection("Data Source=(local)\Pap05;Integrated Security=True;Initial Catalog=" & db)
        con.Open()
        Return con
    End Function

    Private Sub AddShoriKbn(naibuID As Integer, subSystemID As String, dataVersion As Integer)
        ' ShoriKbn is always 0; only DataVersion differs between tests.
        Sql("INSERT INTO T_FwkShoriKbn (JimushoID, NaibuID, SubSystemID, ShoriKbn, DataVersion) VALUES (@p0, @p1, @p2, 0, @p3)", ctx.JimushoID, naibuID, subSystemID, dataVersion)
    End Sub

    Private Function At(naibuID As Integer, subSystemID As String) As UserContextData
        ' Works on a copy, so setting NaibuID and SubSystemID leaves the shared ctx untouched.
        Dim c = gw.Copy2NewUserContext(ctx)
        c.Komonsaki.NaibuID = naibuID
        c.SubSystemID = subSystemID
        Return c
    End Function

    Private Shared Function NaibuIDs(ds As DataSet) As Integer()
        ' NaibuID of each row of the first table, in the order returned.
        Return ds.Tables(0).Rows.Cast(Of DataRow).Select(Function(r) CInt(r("NaibuID"))).ToArray()
    End Function

    <Fact>
    Public Sub ProcessingStatusIsWrittenAndReadPerClient()
        ' Two calls each report 1 row, yet ShoriKbnInfo then holds a single entry, so the second
        ' call updates the row the first one wrote.
        Assert.Equal(1, gw.SetShoriKbnLastUpdateTime(ctx, 2, S(1)))
        Assert.Equal(1, gw.SetShoriKbnLastUpdateTime(ctx, 2, S(1)))
        Dim info = gw.ShoriKbnInfo(ctx)
        Assert.Equal(S(1), Assert.Single(info).SubSystemID)
        Assert.IsNotType(Of DBNull)(info(0).LastUpdateTime)
        ' Only client 2 has a status row, so the counts for 2 and 1 are 1 and 0.
        Assert.Equal({1, 0}, gw.ShoriKbnInfoList(ctx, New KomonsakiSelectCollection From {2, 1}).Select(Function(c) c.Count))
    End Sub

    <Fact>
    Public Sub SubSystemClientDataFollowsTransfers()
        ' Client 1 in S(0) gets DataVersion 3, which the read below reports.
        AddShoriKbn(1, S(0), 3)
        Dim d = gw.GetSubSystemKomonDataInfo(At(1, S(0)))
        Assert.Equal({"1", "K1", "Name1", S(0), "3"}, {d.NaibuID.ToString(), d.KomonsakiID, d.KomonsakiName, d.SubSystemID, d.DataVersion.ToString()})
        Using con = NewConnection(), tran = con.BeginTransaction()
            ' Client 1 into S(2) follows ZennenNaibuID forward: 2 (previous 1) then 3 (previous
            ' 2); the valid-only variant refuses 3, which has UseFlg 0, but returns 2 for S(1).
            Assert.Equal(3, gw.GetSubSystemKomonDataInfoUsingTransfer(At(1, S(2)), con, tran).NaibuID)
            Assert.Null(gw.GetSubSystemKomonDataInfoUsingTransferWithGetValid(At(1, S(2)), con, tran))
            Assert.Equal(2, gw.GetSubSystemKomonDataInfoUsingTransferWithGetValid(At(1, S(1)), con, tran).NaibuID)
        End Using
    End Sub

    <Fact>
    Public Sub ValidAndTransferNaibuIDs()
        ' Client 1 has UseFlg 0: the plain lookup gives 0 and the one ignoring UseFlg gives 1;
        ' client 2 returns itself and NaibuID 99 gives 0.
        Assert.Equal({0, 2, 1, 0}, {gw.GetValidNaibuID(ctx, 1), gw.GetValidNaibuID(ctx, 2), gw.GetValidNaibuIDWithoutUseFlg(ctx, 1), gw.GetValidNaibuIDWithoutUseFlg(ctx, 99)})
        Using con = NewConnection(), tran = con.BeginTransaction()
            ' In S(1) client 1 transfers to 2, whose ZennenNaibuID is 1.
            Assert.Equal(2, gw.GetValidNaibuIDUsingTransfer(ctx, 1, con, tran))
            ' Into S(2) the chain reaches 3 (UseFlg 0): the first variant gives 0, the second 3.
            Assert.Equal({0, 3}, {gw.GetValidNaibuIDUsingTransfer(At(1, S(2)), 1, con, tran), gw.GetValidNaibuIDUsingTransfer2(At(1, S(2)), 1, con, tran)})
            ' Client 1 toward S(2) gives 0 and then 3 in the same way; the second variant from
            ' client 2 toward S(0), its predecessor's subsystem, gives 0.
            Assert.Equal({0, 3, 0}, {gw.GetTransferTargetNaibuID(ctx, 1, S(2), con, tran), gw.GetTransferTargetNaibuID2(ctx, 1, S(2), con, tran), gw.GetTransferTargetNaibuID2(ctx, 2, S(0), con, tran)})
            ' The last NaibuID of K1 in S(1) is 2; K3 does not exist and gives 0.
            Assert.Equal({2, 0}, {gw.GetLastNaibuID(ctx, "K1", S(1), con, tran), gw.GetLastNaibuID(ctx, "K3", S(1), con, tran)})
        End Using
    End Sub

    <Fact>
    Public Sub ClientListsAndInfo()
        ' The client list holds 2, 4 and 5, the rows with UseFlg 1; the list by NaibuID holds all
        ' five.
        Assert.Equal({2, 4, 5}, NaibuIDs(gw.GetKomonsakiList(ctx)))
        Assert.Equal({1, 2, 3, 4, 5}, NaibuIDs(gw.GetKomonsakiInfoAllByNaibuID(ctx)))
        ' An unknown NaibuID gives Nothing.
        Assert.Equal({"K2", Nothing}, {gw.GetKomonsakiID(ctx, 4), gw.GetKomonsakiID(ctx, 99)})
        Assert.Equal({2}, NaibuIDs(gw.GetTounenKomonsakiInfo(ctx, "K1")))
        Assert.Equal({True, False}, {gw.IsTounen(ctx, 2), gw.IsTounen(ctx, 1)})
        Using con = NewConnection(), tran = con.BeginTransaction()
            ' Filtering K1 and K2 to S(1) keeps 2 and 4; client 5 is K1 but in S(3).
            Assert.Equal({2, 4}, NaibuIDs(gw.GetKomonsakiSubSystemInfo(ctx, New ArrayList From {"K1", "K2"}, New ArrayList From {S(1)}, con, tran)))
            ' Clients 1 and 3, the two with UseFlg 0, are left out by the first variant and
            ' returned by the second.
            Assert.Empty(NaibuIDs(gw.GetKomonsakiSubSystemInfoByNaibuID(ctx, New ArrayList From {1, 3}, New ArrayList From {S(0), S(2)}, con, tran)))
            Assert.Equal({1, 3}, NaibuIDs(gw.GetKomonsakiSubSystemInfoByNaibuID2(ctx, New ArrayList From {1, 3}, New ArrayList From {S(0), S(2)}, con, tran)))
        End Using
        Sql("INSERT INTO T_FwkKomonsakiShimebi (JimushoID, NaibuID, Shimebi) VALUES (@p0, 2, 31), (@p0, 2, 15)", ctx.JimushoID)
        ' Closing days come back ascending though 31 was inserted first.
        Assert.Equal({15, 31}, gw.GetShimebi(ctx, 2))
        Sql("INSERT INTO M_CmmKomonsakiValue (JimushoID, KomonsakiID, ValueName, Value) VALUES (@p0, 'K1', 'Color', 'Red'), (@p0, 'K2', 'Color', 'Blue')", ctx.JimushoID)
        ' Only the context's client K1 is read, so one row comes back.
        Assert.Equal("Red", Assert.Single(gw.GetKomonsakiValue(ctx).Tables(0).Rows)("Value"))
    End Sub

    <Fact>
    Public Sub DataExistsPerSubSystemAndVersion()
        AddShoriKbn(2, S(1), 1)
        ' Client 2 has a status row only in S(1); the second form also needs the DataVersion to
        ' match: 1 yes, 2 no.
        Assert.Equal({True, False}, {gw.HasKomonsakiData(ctx, 2, S(1)), gw.HasKomonsakiData(ctx, 2, S(0))})
        Assert.Equal({True, False}, {gw.HasKomonsakiData2(ctx, 2, S(1), 1), gw.HasKomonsakiData2(ctx, 2, S(1), 2)})
        Using con = NewConnection(), tran = con.BeginTransaction()
            Assert.True(gw.HasKomonsakiData2WithConnection(ctx, 2, S(1), 1, con, tran))
            ' Client 4 has no status row.
            Assert.Equal({True, False}, {gw.HasKomonsakiDataUsingTransfer(ctx, con, tran, 2, S(1)), gw.HasKomonsakiDataUsingTransfer(ctx, con, tran, 4, S(1))})
        End Using
    End Sub

    <Fact>
    Public Sub OldDataVersionsAreFoundAndConverted()
        ' S(1) now expects DataVersion 2; client 2 is stored at 1 and client 4 at 2.
        Sql("INSERT INTO M_FwkSubSystemDataVersion (SubSystemID, DataVersion) VALUES (@p0, 2)", S(1))
        Sql("INSERT INTO M_FwkTableVersion (TableName, UpdateVersion) VALUES (@p0, '1.2')", "T_" & S(1))
        AddShoriKbn(2, S(1), 1)
        AddShoriKbn(4, S(1), 2)
        Assert.Equal({2, 0}, {gw.GetSubSystemDataVersion(ctx, S(1)), gw.GetSubSystemDataVersion(ctx, S(0))})
        ' Client 2, behind the expected version, needs conversion (1); client 4, at it, does not
        ' (0).
        Assert.Equal({1, 0}, {gw.IsDataConvert2(ctx, 2, S(1)), gw.IsDataConvert2(ctx, 4, S(1))})
        ' Client 4 gives 0 with the last argument False and 1 with True; unknown ID K9 gives 0.
        Assert.Equal({0, 1, 0}, {gw.IsDataConvert(ctx, "K2", 4, S(1), False), gw.IsDataConvert(ctx, "K2", 4, S(1), True), gw.IsDataConvert(ctx, "K9", 2, S(1), False)})
        ' Converting ctx, client 2, to version 2 clears its need for conversion.
        gw.ConvertTables(ctx, {ctx}, 2)
        Assert.Equal(0, gw.IsDataConvert2(ctx, 2, S(1)))
        ' A table without a version row gives an empty string.
        Assert.Equal({"1.2", ""}, {gw.GetUpdateVersion(ctx, "T_" & S(1)), gw.GetUpdateVersion(ctx, "T_" & S(0))})
    End Sub

    <Fact>
    Public Sub UserContextsForChildrenYearsAndSubSystems()
        ' Key joins NaibuID, KomonsakiID and subsystem, or "-" for Nothing.
        Dim key = Function(c As UserContextData) If(c Is Nothing, "-", c.Komonsaki.NaibuID & c.Komonsaki.KomonsakiID & c.SubSystemID)
        ' Client 4 is the only child of client 2, through ParentNaibuID 2.
        Assert.Equal({"4K2" & S(1)}, gw.GetChildUserContext(ctx).Select(key))
        ' For client 2 in S(1) the first variant gives nothing and the second gives 1 in S(0); 2
        ' in S(0) has none; the previous of 3 in S(2) is 2 in S(1).
        Assert.Equal({"-", "1K1" & S(0), "-", "2K1" & S(1)},
                     {key(gw.GetZennenUserContext(ctx, 2, S(1))), key(gw.GetZennenUserContext2(ctx, 2, S(1))), key(gw.GetZennenUserContext(ctx, 2, S(0))), key(gw.GetZennenUserContext(ctx, 3, S(2)))})
        ' Client 1 into S(1) gives 2; into S(2) it gives nothing.
        Assert.Equal({"2K1" & S(1), "-"}, {key(gw.GetSubSystemUserContext(ctx, 1, S(1))), key(gw.GetSubSystemUserContext(ctx, 1, S(2)))})
        ' S(3) holds only client 5.
        Assert.Equal("5K1" & S(3), key(gw.GetSubSystemUserContextbyJigyoNendoisMatch(ctx, S(3))))
        Using con = NewConnection(), tran = con.BeginTransaction()
            Assert.Equal("-", key(gw.GetSubSystemUserContextbyJigyoNendoisMatch2(ctx, S(0), con, tran)))
        End Using
        ' Subsystem "x" does not exist, yet the rebuilt context for NaibuID 4 comes back as K2 in
        ' S(1).
        Assert.Equal("4K2" & S(1), key(gw.GetUserContextData(At(4, "x"))))
        Dim copy = gw.Copy2NewUserContext(ctx)
        Assert.NotSame(ctx.Komonsaki, copy.Komonsaki)
        Assert.Equal({ctx.JimushoID, key(ctx)}, {copy.JimushoID, key(copy)})
    End Sub

    <Fact>
    Public Sub DuplicateIDsGroupsAndIDChange()
        ' K1 is also used by other NaibuIDs besides 2, so Duplicate; K2 belongs only to 4.
        Assert.Equal({FwkConst.DuplicateKomonsakiIDFlg.Duplicate, FwkConst.DuplicateKomonsakiIDFlg.None}, {gw.DuplicateKomonsakiID(ctx, "K1", 2), gw.DuplicateKomonsakiID(ctx, "K2", 4)})
        ' Client 1's group G1 holds 1, 2 and 4.
        Assert.Equal({1, 2, 4}, gw.GetKomonsakiGroupList(ctx, 1).Select(Function(g) g.NaibuID))
        ' Every NaibuID with K1: 1, 2, 3 and 5.
        Assert.Equal({1, 2, 3, 5}, gw.GetDuplicationKomonsaki(ctx, "K1").Select(Function(g) g.NaibuID))
        Sql("INSERT INTO T_DssXmlInfo (JimushoID, KomonsakiID) VALUES (@p0, 'K2')", ctx.JimushoID)
        Using con = NewConnection(), tran = con.BeginTransaction()
            ' Client 5 has no group and comes back alone.
            Assert.Equal({5}, gw.GetKomonsakiGroupListWithConnection(ctx, 5, con, tran).Select(Function(g) g.NaibuID))
            ' Renaming inside a rolled-back transaction leaves K2; without a connection the rename
            ' is kept and also reaches T_DssXmlInfo.
            gw.UpdateAllKomonsakiID(ctx, con, tran, "K9", 4)
            tran.Rollback()
        End Using
        Assert.Equal("K2", gw.GetKomonsakiID(ctx, 4))
        gw.UpdateAllKomonsakiID(ctx, Nothing, Nothing, "K9", 4)
        Assert.Equal("K9", gw.GetKomonsakiID(ctx, 4))
        Assert.Equal("K9", Sql("SELECT KomonsakiID FROM T_DssXmlInfo WHERE JimushoID = @p0", ctx.JimushoID).Rows(0)(0))
    End Sub

    <Fact>
    Public Sub BulkDeletesRemoveOnlyTheListedClients()
        ' Every listed table takes JimushoID and KomonsakiID alone; M_CmmKomonsakiValue gets its
        ' own insert with ValueName.
        Dim tables = KomonsakiUtilDac.KomonsakiIDTables.Where(Function(t) t <> "M_CmmKomonsakiValue").ToArray()
        For Each t In tables
            Sql("INSERT INTO " & t & " (JimushoID, KomonsakiID) VALUES (@p0, 'K1'), (@p0, 'K2'), (@p0, 'K3')", ctx.JimushoID)
        Next
        Sql("INSERT INTO M_CmmKomonsakiValue (JimushoID, KomonsakiID, ValueName) VALUES (@p0, 'K1', 'v'), (@p0, 'K2', 'v'), (@p0, 'K3', 'v')", ctx.JimushoID)
        Dim ids As New ArrayList From {"K1", "K3"}
        ' Each delete is given K1 and K3, and every table must keep only K2.
        gw.DeleteDssXmlInfo(ctx, ids) : gw.DeleteDssEtaxTenpu(ctx, ids) : gw.DeleteDssEtaxTenpuJiyo(ctx, ids)
        gw.DeleteDssEtaxShinkokuTokureiTodokede(ctx, ids) : gw.DeleteDssAutoDirectSetteiEtax(ctx, ids) : gw.DeleteDssELtaxRiyoTodokedeNew(ctx, ids)
        gw.DeleteDssELtaxRiyoTodokedeNewMeisai(ctx, ids) : gw.DeleteDssKomonsakiIDRireki(ctx, ids) : gw.DeleteSubSystemPassword(ctx, ids) : gw.DeleteCmmKomonsakiValue(ctx, ids)
        For Each t In tables.Concat({"M_CmmKomonsakiValue"})
            Assert.Equal({"K2"}, Sql("SELECT KomonsakiID FROM " & t & " WHERE JimushoID = @p0", ctx.JimushoID).Rows.Cast(Of DataRow).Select(Function(r) r(0)))
        Next
    End Sub

    <Fact>
    Public Sub MyNumbersAreCopiedRenamedAndDeleted()
        ' Number rows live in the NMDB database, reached through SqlOn.
        Dim nm = Function(text As String, values() As Object) SqlOn("NMDB", text, values)
        nm("INSERT INTO T_FwkMyNumber (JimushoID, NumberID, KomonsakiID, MyNumber) VALUES (@p0, 101, 'K1', '123456789012'), (@p0, 102, 'K1', '210987654321')", {ctx.JimushoID})
        nm("INSERT INTO T_FwkMyNumberBasicInfo (JimushoID, NumberID, Name) VALUES (@p0, 101, 'Taro'), (@p0, 102, 'Hanako')", {ctx.JimushoID})
        nm("INSERT INTO T_FwkMyNumberRiyo (JimushoID, SubSystemID, KomonsakiID, NaibuID, NumberID) VALUES (@p0, @p1, 'K1', 2, 101)", {ctx.JimushoID, S(1)})
        Dim numbers = Function(k As String) nm("SELECT N.NumberID, N.MyNumber, B.Name FROM T_FwkMyNumber N LEFT JOIN T_FwkMyNumberBasicInfo B ON B.JimushoID = N.JimushoID AND B.NumberID = N.NumberID" &
                                               " WHERE N.JimushoID = @p0 AND N.KomonsakiID = @p1 ORDER BY N.NumberID", {ctx.JimushoID, k}).Rows.Cast(Of DataRow).ToArray()
        ' The copy gets NumberIDs above 101 and 102 and keeps each number and its basic info.
        gw.CopyMyNumber(ctx, "K1", "K2")
        Assert.Equal({"123456789012Taro", "210987654321Hanako"}, numbers("K2").Select(Function(r) r(1) & r(2)))
        Assert.All(numbers("K2"), Sub(r) Assert.True(CInt(r(0)) > 102))
        ' Only the listed NumberID 102 is copied.
        gw.CopyMyNumber2(ctx, "K1", "K3", New List(Of FwkNumberCopyData) From {New FwkNumberCopyData With {.NumberID = 102}})
        Assert.Equal({"210987654321Hanako"}, numbers("K3").Select(Function(r) r(1) & r(2)))
        ' The context's client K1 moves to K7, the usage row included.
        gw.UpdateMyNumberKomonsakiID(ctx, "K7")
        Assert.Equal({0, 2}, {numbers("K1").Length, numbers("K7").Length})
        Assert.Equal("K7", nm("SELECT KomonsakiID FROM T_FwkMyNumberRiyo WHERE JimushoID = @p0", {ctx.JimushoID}).Rows(0)(0))
        ' Deleting K7 and K2 removes their numbers and the usage row; one basic-info row is left,
        ' the one of the copy under K3.
        gw.DeleteMyNumber(ctx, New ArrayList From {"K7", "K2"})
        Assert.Equal({0, 0, 1}, {numbers("K7").Length, numbers("K2").Length, numbers("K3").Length})
        Assert.Equal({1, 0}, {"T_FwkMyNumberBasicInfo", "T_FwkMyNumberRiyo"}.Select(Function(t) nm("SELECT * FROM " & t & " WHERE JimushoID = @p0", {ctx.JimushoID}).Rows.Count))
    End Sub

    <Fact>
    Public Sub TaxAccountantNamesAreBuilt()
        Const firm As String = "F法人"
        ' Two tax accountants of the same firm; only the first has DaihyoFlg 1.
        Sql("INSERT INTO M_CmmZeirishi (JimushoID, ZeirishiName, KataGaki, JimushoName, DaihyoFlg) VALUES (@p0, 'Taro', '代表', @p1, 1), (@p0, 'Jiro', '税理士', @p1, 0)", ctx.JimushoID, firm)
        Assert.Equal({True, False}, {gw.IsDaihyoZeirishi(ctx, "Taro"), gw.IsDaihyoZeirishi(ctx, "Jiro")})
        Assert.Equal({firm, ""}, {gw.GetJimushoName(ctx, "Jiro"), gw.GetJimushoName(ctx, "Nobody")})
        Assert.Equal("税理士", gw.GetZeirishiInfo(ctx, "Jiro").Tables(0).Rows(0)("KataGaki"))
        ' Parts are joined with full-width spaces: representative title and name, then the given
        ' accountant's title and name.
        Const tanto As String = "代表　Taro　税理士　Jiro"
        ' False puts the representative first; True gives only the given accountant.
        Assert.Equal({tanto, "税理士　Jiro"}, {gw.GetZeirishiName(ctx, "Jiro", "税理士", False), gw.GetZeirishiName(ctx, "Jiro", "税理士", True)})
        ' Client 4 has ChokusetsuJyuninFlg 1, and its name leaves the representative out.
        Assert.Equal({firm, tanto, "税理士　Jiro"}, {gw.GetKomonsakiJimushoName(ctx), gw.GetKomonsakiZeirishiName(ctx), gw.GetKomonsakiZeirishiName(At(4, S(1)))})
        Assert.Equal({"A　B", firm & "　" & tanto}, {gw.GetDssZeirishiName(ctx, "A", "B"), gw.GetKomonsakiDssZeirishiName(ctx)})
        ' The first gives only the representative; the second puts the firm name before it.
        Assert.Equal({"代表　Taro", firm & "　代表　Taro"}, {gw.GetZeirishiNameForZeimuDairi(ctx), gw.GetZeirishiNameForZeirishiho332(ctx)})
    End Sub

End Class
