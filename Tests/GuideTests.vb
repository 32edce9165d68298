Imports System.ComponentModel
Imports System.Windows.Forms
Imports Jalnorex.Pap05.Framework.Data
Imports Jalnorex.Pap05.Framework.UI
Imports Jalnorex.Pap05.Framework.UI.ServiceGateway

''' <summary>Input guides on a FormBase: the generic guide, bank search, eLTax destination guides and the destination-add dialog.</summary>
Public Class GuideTests

    ''' <summary>
    ''' Passes the key to UIControlsTests.Press, the helper the control tests also use.
    ''' </summary>
    Private Shared Sub Press(ByVal keysym As Integer)
        UIControlsTests.Press(keysym)
    End Sub

    ''' <summary>
    ''' Runs UIControlsTests.Pump before looking, so a form shown by the last focus change or click
    ''' is in OpenForms; returns the newest form of the type, or Nothing when none is open.
    ''' </summary>
    Private Shared Function Open(Of T As Form)() As T
        UIControlsTests.Pump()
        Return Application.OpenForms.OfType(Of T)().LastOrDefault()
    End Function

    ''' <summary>
    ''' Searches nested controls too and takes the first match; a missing name throws
    ''' IndexOutOfRangeException rather than returning Nothing.
    ''' </summary>
    Private Shared Function Find(ByVal f As Control, ByVal name As String) As Object
        Return f.Controls.Find(name, True)(0)
    End Function

    ''' <summary>
    ''' PerformClick raises Click at once, and the pump that follows lets a closing or newly opened
    ''' form settle before the test asserts.
    ''' </summary>
    Private Shared Sub Click(ByVal f As Control, ByVal name As String)
        CType(Find(f, name), Button).PerformClick()
        UIControlsTests.Pump()
    End Sub

    Private Shared Sub AddLocalBodies()
        Sql("DELETE FROM M_CmmEltaxChihoKokyoInfo WHERE ChihoKokyoCode LIKE '98%'")
        Sql("DELETE FROM M_CmmTeishutsuZeimokuZeijimusho WHERE ChihoKokyoCode LIKE '98%'")
        For Each r In {({"98000", "テスト県"}), ({"98101", "テスト市"}), ({"98202", "サンプル町"})}
            Sql("INSERT INTO M_CmmEltaxChihoKokyoInfo (ChihoKokyoCode, TodofukenCode, ShikuchosonName) VALUES (@p0, '98', @p1)", r(0), r(1))
        Next
    End Sub

    <Fact>
    Public Sub Guide2PopsOnEntryNarrowsAsTypedAndReturnsRowOnOkNothingOnCancel()
        AddLocalBodies()
        Dim other As New TextBox With {.Name = "txtOther"}
        Dim target As New TextBox With {.Name = "txtCode", .Top = 40}
        Dim f = UIControlsTests.NewForm(other, target)
        ' DataIndexTargetCode 2 and DataIndexTargetName 3 are the same indexes the ELtax test sees
        ' as local-body code and name in the returned row.
        Dim guide As New JalnorexGuide2 With {.ParentForm = f, .TargetControl = target, .GuideViewName = "V_FwkGuideEltaxChihoKokyo",
                                              .IsViewConnect = True, .DataIndexTargetCode = 2, .DataIndexTargetName = 3}
        Dim closes As New List(Of String)
        ' Logs each close as code plus the ok flag; on cancel data is Nothing, logged as "none".
        AddHandler guide.GuideClose, Sub(data, ok) closes.Add(If(data Is Nothing, "none", CStr(data.Tables(0).Rows(0)("Code"))) & " " & ok)
        ' Narrowing can be queried without opening the form: code 98101 yields that row alone.
        Assert.Equal("テスト市", guide.GetNarrowCondition("98101").Tables(0).Rows(0)("Name"))

        ' Focus entering the target opens the guide by itself; no display call is made.
        target.Focus()
        Dim g = Open(Of JalnorexGuideForm2)()
        Assert.NotNull(g)
        Dim sheet = CType(Find(g, "dgdGuide"), GrapeCity.Win.ElTabelle.Sheet)
        ' Widens the first column and moves and resizes the form, so later openings can show
        ' whether that layout is kept.
        sheet.Columns(0).Width += 25
        Dim wide = sheet.Columns(0).Width
        g.SetBounds(g.Left + 30, g.Top + 20, g.Width + 40, g.Height)
        Dim moved = g.Bounds
        ' Each typed key narrows the list: of 98000, 98101 and 98202 only 98202 starts with "982",
        ' so one row is left.
        For Each k In "982"
            Press(AscW(k))
        Next
        Assert.Equal("982", target.Text)
        Assert.Equal(1, sheet.MaxRows)
        ' OK closes with the single remaining row and ok True.
        Click(g, "btnOK")
        Assert.Equal({"98202 True"}, closes)

        ' Leaving the target and entering it again opens a new guide form, which must come back at
        ' the moved bounds.
        other.Focus()
        target.Focus()
        g = Open(Of JalnorexGuideForm2)()
        Assert.Equal(moved, g.Bounds)
        ' Cancel raises GuideClose with Nothing and False.
        Click(g, "btnCancel")
        Assert.Equal({"98202 True", "none False"}, closes)
        ' Restoring the layout must not save the default widths over the saved ones.
        other.Focus()
        target.Focus()
        g = Open(Of JalnorexGuideForm2)()
        ' The third opening still shows the first column widened in the first session, after a
        ' second session that changed nothing.
        Assert.Equal(wide, CType(Find(g, "dgdGuide"), GrapeCity.Win.ElTabelle.Sheet).Columns(0).Width)
        Click(g, "btnCancel")
        ' After Cancel no guide form is left open.
        Assert.Null(Open(Of JalnorexGuideForm2)())
        f.Close()
    End Sub

    ''' <summary>The designer leaves out a value equal to the declared default, so a new guide must start at it.</summary>
    <Fact>
    Public Sub GuidesStartAtTheDefaultsTheDesignerLeavesOut()
        ' Each of the three guide classes is checked; only Boolean and Integer defaults are
        ' compared, and other types are skipped.
        For Each guide As Object In {New JalnorexGuide2, New JalnorexGuide2ELtax, New JalnorexGuideELtax}
            For Each p As PropertyDescriptor In TypeDescriptor.GetProperties(guide)
                Dim declared = TryCast(p.Attributes(GetType(DefaultValueAttribute)), DefaultValueAttribute)
                If declared IsNot Nothing AndAlso (TypeOf declared.Value Is Boolean OrElse TypeOf declared.Value Is Integer) Then
                    ' The message names the class and property, so a failure points at the one
                    ' whose starting value differs from its DefaultValue.
                    Assert.True(declared.Value.Equals(p.GetValue(guide)), guide.GetType().Name & "." & p.Name)
                End If
            Next
        Next
    End Sub

    <Fact>
    Public Sub Guide2OnASheetOpensOnItsTargetCellAndClosesWhenTheCellIsLeft()
        AddLocalBodies()
        ' A 2-by-2 sheet whose cell at Position(1, 0) is the guide's target.
        Dim sheet As New GrapeCity.Win.ElTabelle.Sheet With {.MaxColumns = 2, .MaxRows = 2, .Size = New Drawing.Size(300, 100)}
        Dim f = UIControlsTests.NewForm(sheet)
        Dim guide As New JalnorexGuide2 With {.ParentForm = f, .TargetWorkSheet = sheet, .TargetWorkSheetPosition = New GrapeCity.Win.ElTabelle.Position(1, 0),
                                              .GuideViewName = "V_FwkGuideEltaxChihoKokyo", .IsViewConnect = True, .DataIndexTargetCode = 2, .DataIndexTargetName = 3}
        Dim closes As Integer
        AddHandler guide.GuideClose, Sub(data, ok) closes += 1
        sheet.Focus()
        ' Another cell opens nothing; moving onto the target cell opens the guide and moving off
        ' closes it, which raises GuideClose exactly once.
        sheet.ActivePosition = New GrapeCity.Win.ElTabelle.Position(0, 1)
        Assert.Null(Open(Of JalnorexGuideForm2)())
        sheet.ActivePosition = New GrapeCity.Win.ElTabelle.Position(1, 0)
        Assert.NotNull(Open(Of JalnorexGuideForm2)())
        sheet.ActivePosition = New GrapeCity.Win.ElTabelle.Position(0, 1)
        Assert.Null(Open(Of JalnorexGuideForm2)())
        Assert.Equal(1, closes)
        f.Close()
    End Sub

    <Fact>
    Public Sub BankSearchListsBanksByCategoryAndReturnsBankCode()
        ' Category 98 and its banks are deleted before inserting, so reruns do not duplicate them.
        Sql("DELETE FROM M_CmmBankCategory WHERE CategoryNumber = '98'")
        Sql("DELETE FROM M_CmmBank WHERE CategoryNumber = '98'")
        Sql("INSERT INTO M_CmmBankCategory (CategoryNumber, BankCategory, IsHidden) VALUES ('98', @p0, 0)", "テスト業態")
        ' Two banks in category 98; the sheet is expected to list the first before the second.
        Sql("INSERT INTO M_CmmBank (BankKyodoCode, CategoryNumber, DisplayNumber, BankName) VALUES ('9801', '98', '0801', @p0), ('9802', '98', '0802', @p1)", "テスト第一銀行", "テスト第二銀行")
        Dim target As New TextBox With {.Name = "txtBank"}
        Dim f = UIControlsTests.NewForm(target)
        f.UserContext.JimushoID = "Jalnorex00"
        Dim search As New JalnorexBankSearch(f) With {.TargetControl = target}
        Dim got As DataRow = Nothing
        AddHandler search.GuideClose, Sub(data, ok) got = If(ok, data.Tables(0).Rows(0), Nothing)
        search.ShowGuide()
        Dim g = Open(Of JalnorexBankSearchForm)()
        Dim combo = CType(Find(g, "cmbNarrow"), JalnorexComboEditor)
        ' Picks category 98 by its description; the sheet then holds only that category's banks.
        combo.SelectedIndex = combo.FindStringExact("98", -1, GrapeCity.Win.Input.TargetMember.Description)
        Dim sheet = CType(Find(g, "dgdGuide"), GrapeCity.Win.ElTabelle.Sheet)
        ' The indexer takes column then row, so column 3 is the bank name of each row.
        Assert.Equal({"テスト第一銀行", "テスト第二銀行"}, Enumerable.Range(0, sheet.MaxRows).Select(Function(r) sheet(3, r).Text))
        ' Column 3 and row 1 is the second bank, so OK returns BankCode 9802.
        sheet.ActivePosition = New GrapeCity.Win.ElTabelle.Position(3, 1)
        Click(g, "btnOK")
        Assert.Equal("9802", got("BankCode"))
        f.Close()
    End Sub

    Private Shared Function AddDestinations() As UserContextData
        ' Codes starting 47 are cleared in both tables; two local bodies and four offices follow,
        ' and office 47207 has no local-body row and an earlier YukoKigenTo than the others.
        Sql("DELETE FROM M_CmmEltaxChihoKokyoInfo WHERE ChihoKokyoCode LIKE '47%'")
        Sql("DELETE FROM M_CmmTeishutsuZeimokuZeijimusho WHERE ChihoKokyoCode LIKE '47%'")
        For Each r In {({"47205", "宜野湾市"}), ({"47201", "那覇市"})}
            Sql("INSERT INTO M_CmmEltaxChihoKokyoInfo (ChihoKokyoCode, TodofukenCode, ShikuchosonName) VALUES (@p0, '47', @p1)", r(0), r(1))
        Next
        ' Every office has ZeimokuKbn 504, and ORG2Name gets the same text as
        ' ToriatsukaiShichoName, which is why the dialog later shows each name twice.
        For Each r In {({"47201", "472010", "那覇市役所", "99991231"}), ({"47205", "472051", "宜野湾市役所", "99991231"}), ({"47205", "472052", "宜野湾市東出張所", "99991231"}), ({"47207", "472070", "旧石垣市役所", "20101231"})}
            Sql("INSERT INTO M_CmmTeishutsuZeimokuZeijimusho (ChihoKokyoCode, ZeimokuKbn, ZeimuJimushoCode, ToriatsukaiShichoName, ORG2Name, YukoKigenFrom, YukoKigenTo, YukoKigenFromTax, YukoKigenToTax)" &
                " VALUES (@p0, '504', @p1, @p2, @p2, '20000101', @p3, '20000101', '99991231')", r(0), r(1), r(2), r(3))
        Next
        ' Replaces the shared FormController context and returns that same object for direct
        ' gateway calls.
        FormController.Instance.UserContext = New UserContextData With {.JimushoID = "Jalnorex00"}
        Return FormController.Instance.UserContext
    End Function

    <Fact>
    Public Sub ELtaxGuidesListDestinationsForTaxTypeAndCode()
        Dim ctx = AddDestinations()
        Dim zeimoku As New TextBox With {.Text = "504"}
        Dim target As New TextBox With {.Name = "txtTeishutsusaki", .Top = 40, .Text = "47201"}
        Dim f = UIControlsTests.NewForm(zeimoku, target)
        ' The narrowing text box holds tax type 504, and every listed row must start with it.
        Dim guide As New JalnorexGuideELtax With {.ParentForm = f, .TargetControl = target, .NarrowControl = zeimoku, .IsNarrow = True,
                                                  .GuideViewName = "V_FwkGuideEltaxTeishutsusaki", .GuideSize = New Drawing.Size(300, 330), .GridCodeWidth = 50, .GridNameWidth = 135}
        Dim got As New List(Of String)
        AddHandler guide.GuideClose, Sub(row, ok) got.Add(row.Code & " " & row.Name & " " & ok)
        guide.DisplayGuide()
        Dim g = Open(Of JalnorexGuideFormELtax)()
        Assert.Equal("那覇市役所", guide.GetNarrowCondition("47201")(0).Name)
        Dim sheet = CType(Find(g, "dgdGuide"), GrapeCity.Win.ElTabelle.MultiRowSheet)
        ' Each multirow record gives the texts of cells (r, 1, 0) and (r, 2, 0) joined, that is
        ' tax type then local-body code: 504 and 47205 give "50447205".
        Dim rows = Enumerable.Range(0, sheet.MaxMRows).Select(Function(r) sheet(r, 1, 0).Text & sheet(r, 2, 0).Text).ToList()
        Assert.All(rows, Sub(r) Assert.StartsWith("504", r))
        Assert.Contains("50447205", rows)
        ' Office 47207, with no local-body row and the earlier end of validity, is not listed.
        Assert.DoesNotContain("50447207", rows)
        Click(g, "btnOK")

        Dim guide2 As New JalnorexGuide2ELtax With {.ParentForm = f, .TargetControl = target, .GuideViewName = "V_FwkGuideEltaxTeishutsusaki", .DataIndexTargetCode = 2, .DataIndexTargetName = 3}
        Dim got2 As DataRow = Nothing
        AddHandler guide2.GuideClose, Sub(data, ok) got2 = data.Tables(0).Rows(0)
        ' The logic gateway builds the starting value from tax type 504 and code 47201, and the
        ' guide opens with it.
        guide2.DisplayGuide(New FwkGuideLogicGW().GetELTaxTeishutsusakiInitValue(ctx, "504", "47201", ""))
        Dim g2 = Open(Of JalnorexGuideForm2ELtax)()
        ' Narrowing by 47201 yields that local body's single office.
        Assert.Equal(1, guide2.GetNarrowCondition("47201").Tables(0).Rows.Count)
        Click(g2, "btnOK")
        Assert.Equal({"47201 那覇市役所 True"}, got)
        ' ItemArray holds office code, an empty value, local-body code and name; indexes 2 and 3
        ' are the ones the guide was given as code and name.
        Assert.Equal({"472010", "", "47201", "那覇市役所"}, got2.ItemArray)
        f.Close()
    End Sub

    <Fact>
    Public Sub DestinationAddDialogFillsPrefectureMunicipalityOfficeAndReturnsTheChoice()
        AddDestinations()
        Dim target As New TextBox With {.Name = "txtTeishutsusaki"}
        Dim f = UIControlsTests.NewForm(target)
        ' Tax type and local-body code are set on the guide itself instead of coming from a
        ' narrowing control.
        Dim guide As New JalnorexGuideELtax With {.ParentForm = f, .TargetControl = target, .ZeimokuKbn = "504", .ChihoKokyoCode = "47201",
                                                  .GuideViewName = "V_FwkGuideEltaxTeishutsusaki", .GuideSize = New Drawing.Size(300, 330), .GridCodeWidth = 50, .GridNameWidth = 135}
        Dim got As New List(Of String)
        AddHandler guide.GuideClose, Sub(row, ok) got.Add(String.Join(" ", row.Code, row.NarrowCode, row.Name, ok))
        Dim seen As New List(Of String)
        ' The click on btnAddSelect only returns after the dialog closes, so the dialog is driven
        ' from timer ticks that run while it is open.
        Using t As New Timer With {.Interval = 100}
            AddHandler t.Tick, Sub()
                                   Dim d = Application.OpenForms.OfType(Of frmFwkDssELtaxTeishutsusakiSelect)().FirstOrDefault()
                                   ' Acts once: later ticks return because seen is already filled.
                                   If d Is Nothing OrElse seen.Count > 0 Then Return
                                   Dim items = Function(name As String) CType(Find(d, name), ComboBox).Items.Cast(Of Object)().Select(Function(i) CStr(i.Content)).ToList()
                                   seen.Add(CType(Find(d, "cboTodofuken"), ComboBox).Text)
                                   seen.AddRange(items("cboChihoKokyo"))
                                   ' Index 1 is the second local body listed, whose two offices
                                   ' then fill the office combo.
                                   CType(Find(d, "cboChihoKokyo"), ComboBox).SelectedIndex = 1
                                   seen.AddRange(items("cboZeimuJimusho"))
                                   ' Index 1 in the office combo is the branch office, which OK
                                   ' returns.
                                   CType(Find(d, "cboZeimuJimusho"), ComboBox).SelectedIndex = 1
                                   CType(Find(d, "btnOK"), Button).PerformClick()
                               End Sub
            t.Start()
            guide.DisplayGuide()
            Click(Open(Of JalnorexGuideFormELtax)(), "btnAddSelect")
        End Using
        ' Office items show ToriatsukaiShichoName and ORG2Name joined by a full-width bar; both
        ' hold the same inserted text.
        Assert.Equal({"沖縄県", "那覇市", "宜野湾市", "宜野湾市役所　｜　宜野湾市役所", "宜野湾市東出張所　｜　宜野湾市東出張所"}, seen)
        ' The choice returns local-body code, office code and office name with ok True.
        Assert.Equal({"47205 472052 宜野湾市東出張所 True"}, got)
        f.Close()
    End Sub

End Class
