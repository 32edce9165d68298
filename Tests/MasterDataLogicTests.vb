Imports System.Reflection
Imports Jalnorex.Pap05.Framework.Data
Imports Jalnorex.Pap05.Framework.Library
Imports Jalnorex.Pap05.Framework.UI.ServiceGateway

''' <summary>
''' Checks the master-data, report and print-setting gateways against the shared database. Each test
''' seeds rows with random keys through the Sql helper, or writes through a gateway, then reads back
''' through a gateway. NewContext gives every call a fresh random office and subsystem, so rows
''' written under one context are not seen by another. Tables with no office column (bank, tax
''' office, zip code) are seeded under fixed keys that are deleted first, and reads from them filter
''' to those keys. AddReports is the fixture that the report-list, print-item and print-copies tests
''' share.
''' </summary>
Public Class MasterDataLogicTests

    ''' <summary>A unique key of n characters (the shared database keeps other tests' rows).</summary>
    Private Shared Function Key(ByVal n As Integer) As String
        ' For example, Key(9) gives nine hex digits of a GUID's 32-digit "N" form.
        Return Guid.NewGuid().ToString("N").Substring(0, n)
    End Function

    Private Shared Function NewContext() As UserContextData
        ' Both IDs are ten characters, a letter plus Key(9), so reports added under this subsystem
        ' belong to this context only.
        Dim ctx As New UserContextData With {.JimushoID = "M" & Key(9), .SubSystemID = "R" & Key(9)}
        ctx.User.UserID = "user1"
        ctx.Komonsaki.NaibuID = 3
        Return ctx
    End Function

    Private Shared Function Col(ByVal ds As DataSet, ByVal name As String) As String()
        ' ToString turns DBNull into an empty string, so missing cells compare as "".
        Return ds.Tables(0).Rows.Cast(Of DataRow).Select(Function(r) r(name).ToString()).ToArray()
    End Function

    <Fact>
    Public Sub BankListHoldsTheBanks()
        ' Deleting the fixed code first lets the insert succeed on a rerun.
        Sql("DELETE FROM M_CmmBank WHERE BankKyodoCode = 'T912'")
        Sql("INSERT INTO M_CmmBank (BankKyodoCode, CategoryNumber, DisplayNumber, BankName) VALUES ('T912', '99', '0912', @p0)", "テスト銀行")
        ' Filters to the test's code because the bank list holds every bank.
        Dim row = New FwkCmmBankLogicGW().GetData(NewContext()).CmmBankDs.Tables("M_CmmBank").Select("BankKyodoCode = 'T912'").Single()
        Assert.Equal("テスト銀行", row("BankName"))
    End Sub

    <Fact>
    Public Sub OfficePrefectureOrEmpty()
        Dim ctx = NewContext()
        Sql("INSERT INTO M_CmmJimushoInfo (JimushoID, Todofuken) VALUES (@p0, @p1)", ctx.JimushoID, "北海道")
        Assert.Equal("北海道", New FwkCmmJimushoInfoLogicGW().GetTodofuken(ctx))
        ' A fresh office with no info row reads as "", not Nothing.
        Assert.Equal("", New FwkCmmJimushoInfoLogicGW().GetTodofuken(NewContext()))
    End Sub

    <Fact>
    Public Sub TaxOfficeNumberByNameOrNumber()
        Dim name = "税務署" & Key(8), gw As New FwkCmmZeimushoLogicGW, ctx = NewContext()
        Sql("DELETE FROM M_CmmZeimusho WHERE ZeimushoNumber = '09876'")
        Sql("INSERT INTO M_CmmZeimusho (ZeimushoNumber, ZeimushoName) VALUES ('09876', @p0)", name)
        ' By name gives "09876"; the extra True drops the leading zero to "9876"; by number with
        ' True gives "09876"; an unknown name gives "".
        Assert.Equal({"09876", "9876", "09876", ""}, {gw.GetZeimushoNumber(ctx, name, "", False), gw.GetZeimushoNumber(ctx, name, "", False, True),
                     gw.GetZeimushoNumber(ctx, "", "09876", True), gw.GetZeimushoNumber(ctx, name & "x", "", False)})
        ' True when name and number match, False when the name differs, and True by number alone
        ' when the flag is False.
        Assert.Equal({True, False, True}, {gw.GetZeimushoNumberKbn(ctx, name, "09876", True), gw.GetZeimushoNumberKbn(ctx, name & "x", "09876", True),
                     gw.GetZeimushoNumberKbn(ctx, "", "09876", False)})
    End Sub

    <Fact>
    Public Sub ZipCodeSearchAndMunicipalityCode()
        Dim word = "町" & Key(8), gw As New FwkCmmZipCodeLogicGW, ctx = NewContext()
        Sql("DELETE FROM M_CmmZipCode WHERE ZipCode = '9999999'")
        Sql("INSERT INTO M_CmmZipCode (ZipCode, ShikuchosonKbn, ShikuchosonCode, Todofuken, Shikuchoson, Choiki) VALUES ('9999999', '1', '99999', '東京都', '千代田区', @p0)", word)
        Assert.Equal({"9999999"}, Col(gw.SearchData(ctx, "東京都", word).CmmZipCodeDs, "ZipCode"))
        ' The prefecture must match as well as the word.
        Assert.Empty(gw.SearchData(ctx, "大阪府", word).CmmZipCodeDs.Tables(0).Rows)
        ' Kbn "1" matches the stored ShikuchosonKbn and returns its code; "2" returns "".
        Assert.Equal({"99999", ""}, {gw.GetZipCodeToShikuchosonCode(ctx, "9999999", "1"), gw.GetZipCodeToShikuchosonCode(ctx, "9999999", "2")})
    End Sub

    <Fact>
    Public Sub FixGuideRowsOfTheForm()
        Dim formID = "frm" & Key(10)
        ' Inserted in reverse code order; the result is expected in Code order, A then B.
        Sql("INSERT INTO M_FwkFixGuide (FormID, Code, Name) VALUES (@p0, '2', 'B'), (@p0, '1', 'A')", formID)
        Assert.Equal({"A", "B"}, Col(New FwkFixGuideLogicGW().GetGuideData(NewContext(), formID).FixGuideDs, "Name"))
    End Sub

    <Fact>
    Public Sub CoReportsKanriHoldsTheForms()
        Dim cls = "Rpt" & Key(10)
        Sql("INSERT INTO M_FwkCoReportsKanri (ClassName, FormFileName) VALUES (@p0, 'form1.crf')", cls)
        Dim ds = New FwkCoReportsKanriLogicGW().GetCoReportsKanriData(NewContext()).CoReportsKanriDs
        ' Selects the test's class because the table holds other forms too.
        Assert.Equal("form1.crf", ds.Tables(0).Select("ClassName = '" & cls & "'").Single()("FormFileName"))
    End Sub

    ''' <summary>Two reports of the context's subsystem in group g: a (trademark, order 2) and b (order 1).</summary>
    Private Shared Function AddReports(ByVal ctx As UserContextData, ByVal g As String) As String()
        ' a has display order 2 and the trademark flag, and b has order 1 without it, so
        ' order-sorted lists put b first.
        Dim a = "A" & Key(10), b = "B" & Key(10)
        Sql("INSERT INTO M_FwkReportList (ClassName, SubSystemID, GroupCode, FormName, DisplayOrder, TrademarkUse) VALUES (@p0, @p2, @p3, '帳票A', 2, 1), (@p1, @p2, @p3, '帳票B', 1, 0)", a, b, ctx.SubSystemID, g)
        Return {a, b}
    End Function

    <Fact>
    Public Sub ReportListFormNameAndTrademark()
        Dim ctx = NewContext(), gw As New FwkReportListLogicGW, r = AddReports(ctx, "G" & Key(8))
        Assert.Equal({"帳票B", "帳票A"}, Col(gw.GetReportList(ctx).ReportListDs, "FormName"))
        Assert.Equal({"帳票A", ""}, {gw.GetFormName(ctx, r(0)), gw.GetFormName(ctx, "NoSuchReport")})
        ' For a comma-separated list the result is True if any listed report uses the trademark; b
        ' alone gives False.
        Assert.Equal({True, False}, {gw.GetTrademarkUse(ctx, r(1) & ", " & r(0)), gw.GetTrademarkUse(ctx, r(1))})
    End Sub

    <Fact>
    Public Sub TrademarkImagesStoredAsBytes()
        Dim ctx = NewContext(), gw As New FwkShohyoLogicGW
        gw.setJimushoShohyo(ctx, New Byte() {1, 2, 3})
        gw.setKomonsakiShohyo(ctx, New Byte(9999) {})
        Assert.Equal(New Byte() {1, 2, 3}, gw.GetJimushoShohyo(ctx).Tables(0).Rows(0)("Shohyo"))
        ' A 10,000-byte image comes back at full length.
        Assert.Equal(10000, DirectCast(gw.GetKomonsakiShohyo(ctx).Tables(0).Rows(0)("Shohyo"), Byte()).Length)
        ' Saving Nothing removes the office image, leaving no rows.
        gw.setJimushoShohyo(ctx, Nothing)
        Assert.Empty(gw.GetJimushoShohyo(ctx).Tables(0).Rows)
    End Sub

    <Fact>
    Public Sub MessageTextWithParametersPutIn()
        Dim id = "MSG" & Key(8), gw As New FwkMessageInfoLogicGW, ctx = NewContext()
        Sql("INSERT INTO M_FwkMessageInfo (MessageID, Title, Message, Icon, Buttons) VALUES (@p0, '確認', '&1 を &2 しますか？', 32, 1)", id)
        ' Parameters come in placeholder/value pairs.
        Dim m = gw.GetMessageInfo(ctx, id, "&1", "顧問先", "&2", "削除")
        Assert.Equal({"確認", "顧問先 を 削除 しますか？"}, {m.Title, m.Message})
        Assert.Equal({32, 1}, {m.Icon, m.Buttons})
        Dim m2 = gw.GetMessageInfoEX2(ctx, id, {New MessageParameter With {.MessageParam = "&1", .MessageStr = "帳票"}})
        ' Only the placeholders given are replaced, so &2 stays in the text.
        Assert.Equal("帳票 を &2 しますか？", m2.Message)
        Assert.Null(gw.GetMessageInfo(ctx, "NoSuchMessage"))
    End Sub

    <Fact>
    Public Sub FolderPathInTheNamedColumnOnly()
        Dim ctx = NewContext(), gw As New FwkFolderSettingLogicGW
        Sql("INSERT INTO M_CmmJimushoInfo (JimushoID) VALUES (@p0)", ctx.JimushoID)
        gw.SetFolderPath(ctx, "ExportFolderPath", "C:\Export")
        ' The column name is matched regardless of case.
        Assert.Equal("C:\Export", gw.GetFolderPath(ctx, "exportfolderpath"))
        ' A name that is not one of the columns is refused with Pap05ArgumentException, which
        ' arrives wrapped by the gateway.
        Dim ex = Assert.Throws(Of TargetInvocationException)(Sub() gw.SetFolderPath(ctx, "ExportFolderPath] = '';--", "x"))
        Assert.IsType(Of Pap05ArgumentException)(ex.InnerException)
    End Sub

    <Fact>
    Public Sub TreeCheckStateReplacedPerScreen()
        Dim ctx = NewContext(), gw As New FwkTreeBaseLogicGW
        ' b's Checked is not set, so it is stored and read back as False.
        gw.SetCheckState(ctx, "G1", {New TreeBaseData With {.NodeKey = "a", .Checked = True}, New TreeBaseData With {.NodeKey = "b"}})
        Assert.Equal({"a:True", "b:False"}, gw.GetCheckState(ctx, "G1").Select(Function(n) n.NodeKey & ":" & n.Checked).ToArray())
        ' Saving again replaces the whole set for G1; a and b are gone.
        gw.SetCheckState(ctx, "G1", {New TreeBaseData With {.NodeKey = "c", .Checked = True}})
        Assert.Equal({"c"}, gw.GetCheckState(ctx, "G1").Select(Function(n) n.NodeKey).ToArray())
        ' A screen with nothing stored gives an empty collection, not Nothing.
        Assert.Empty(gw.GetCheckState(ctx, "G2"))
    End Sub

    <Fact>
    Public Sub PrintItemsDefaultStoredAndOutputSetting()
        Dim ctx = NewContext(), gw As New FwkPrintItemSettingLogicGW, g = "G" & Key(8), r = AddReports(ctx, g)
        Sql("INSERT INTO M_FwkPrintItemDefault (ClassName, PrintItemID, PrintValue) VALUES (@p0, 'Title', '既定')", r(0))
        Dim ds = gw.GetPrintItemDefault(ctx, r(0)).PrintItemSettingDs
        Assert.Equal({"既定"}, Col(ds, "PrintValue"))
        ' No saved settings exist for the group yet, even though a default row exists.
        Assert.Empty(gw.GetPrintItemSetting(ctx, New ArrayList From {g}).PrintItemSettingDs.Tables(0).Rows)
        ds.Tables(0).Rows(0)("PrintValue") = "変更"
        ' Saving the edited default set stores it as this user's setting.
        Assert.True(gw.SetPrintItemSetting(ctx, ds))
        Assert.Equal({"変更"}, Col(gw.GetPrintItemSetting(ctx, New ArrayList From {g}).PrintItemSettingDs, "PrintValue"))
        ' With no stored row the result is 0.
        Assert.Equal(0, gw.GetOutputInitSetting(ctx))
        Sql("INSERT INTO T_FwkOutputInitSetting (JimushoID, UserID, OutputInitSetting) VALUES (@p0, 'user1', 2)", ctx.JimushoID)
        Assert.Equal(2, gw.GetOutputInitSetting(ctx))
    End Sub

    <Fact>
    Public Sub PrintCopiesPerReport()
        Dim ctx = NewContext(), gw As New FwkPrintShijiLogicGW, g = "G" & Key(8), r = AddReports(ctx, g)
        Dim list = gw.GetReportList(ctx, New ArrayList From {g}).PrintShijiReportListDs
        ' b comes first by display order.
        Assert.Equal({r(1), r(0)}, Col(list, "ClassName"))
        ' Before anything is saved, every report reads one copy.
        Assert.Equal({"1", "1"}, Col(gw.GetReportListBusuRead(ctx, New ArrayList From {g}).PrintShijiReportListDs, "Busu"))
        ' The list from GetReportList has no Busu column, so one is added before saving.
        list.Tables(0).Columns.Add("Busu", GetType(Integer))
        list.Tables(0).Rows(0)("Busu") = 3
        ' Zero copies is stored and read back as 0, not replaced by the default 1.
        list.Tables(0).Rows(1)("Busu") = 0
        Assert.True(gw.SetPrintBusu(ctx, list))
        Assert.Equal({"3", "0"}, Col(gw.GetReportListBusuRead(ctx, New ArrayList From {g}).PrintShijiReportListDs, "Busu"))
        Dim fresh = gw.GetReportList(ctx, New ArrayList From {g}).PrintShijiReportListDs
        ' GetPrintBusu fills the saved copy counts into a freshly read list.
        Assert.Equal({"3", "0"}, Col(gw.GetPrintBusu(ctx, fresh).PrintShijiReportListDs, "Busu"))
    End Sub

End Class
