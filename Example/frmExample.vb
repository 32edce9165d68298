Imports System.IO
Imports Jalnorex.Pap05.Framework.UI
Imports Framework.Library.CSV

''' <summary>
''' The host's main window: a FormBase with the function-key bar; each key opens one library screen.
''' </summary>
Public Class frmExample
    Inherits FormBase

    ''' <summary>
    ''' The function-key bar docks at the bottom; its key events reach OpenScreen through the
    ''' handlers added in New.
    ''' </summary>
    Private WithEvents uclFunction As New JalnorexFunctionControl With {.Dock = DockStyle.Bottom}
    ''' <summary>
    ''' The teishutsusaki dialog, the eLTAX guide and the CSV round trip all write here, each
    ''' replacing the previous text.
    ''' </summary>
    Private ReadOnly lblResult As New Label With {.Location = New Point(20, 120), .Size = New Size(840, 160)}
    Private ReadOnly txtBank As New TextBox With {.Name = "txtBank", .Location = New Point(140, 20)}
    ''' <summary>
    ''' These initial texts are what OpenScreen passes to the guide and to the select dialog unless
    ''' the user edits them.
    ''' </summary>
    Private ReadOnly txtZeimoku As New TextBox With {.Name = "txtZeimoku", .Location = New Point(140, 55), .Width = 40, .Text = "504"}
    Private ReadOnly txtTeishutsusaki As New TextBox With {.Name = "txtTeishutsusaki", .Location = New Point(190, 55), .Text = "13101"}
    ''' <summary>
    ''' The form is assigned in New, which passes this form to it; WithEvents connects its
    ''' GuideClose event to bankSearch_GuideClose.
    ''' </summary>
    Private WithEvents bankSearch As JalnorexBankSearch
    ''' <summary>
    ''' The guide takes txtTeishutsusaki as target and txtZeimoku as narrowing control; its chosen
    ''' row arrives in eltaxGuide_GuideClose.
    ''' </summary>
    Private WithEvents eltaxGuide As New JalnorexGuideELtax With {.ParentForm = Me, .TargetControl = txtTeishutsusaki, .NarrowControl = txtZeimoku, .IsNarrow = True,
        .GuideViewName = "V_FwkGuideEltaxTeishutsusaki", .GuideSize = New Size(300, 330), .GridCodeWidth = 50, .GridNameWidth = 135}

    Public Sub New()
        Me.Name = "frmExample"
        ' Main fills FormController.Instance.UserContext before this constructor runs, so the form
        ' gets the context built there.
        Me.UserContext = FormController.Instance.UserContext
        bankSearch = New JalnorexBankSearch(Me) With {.TargetControl = txtBank}
        Me.Text = "Pap05 Example"
        Me.Size = New Size(900, 400)
        uclFunction.F2KeyText = "ツリー入力"
        ' Each key handler is a lambda that forwards a screen name to OpenScreen, so function keys
        ' and the command line open screens the same way.
        AddHandler uclFunction.F2KeyDown, Sub() OpenScreen("tree")
        uclFunction.F3KeyText = "銀行検索"
        AddHandler uclFunction.F3KeyDown, Sub() OpenScreen("bank")
        uclFunction.F4KeyText = "提出先"
        uclFunction.F4Enabled = True
        AddHandler uclFunction.F4KeyDown, Sub() OpenScreen("guide")
        uclFunction.F5KeyText = "更新確認"
        AddHandler uclFunction.F5KeyDown, Sub() OpenScreen("update")
        uclFunction.F6KeyText = "Qシート"
        AddHandler uclFunction.F6KeyDown, Sub() OpenScreen("qsheet")
        uclFunction.F7KeyText = "CSV"
        AddHandler uclFunction.F7KeyDown, Sub() OpenScreen("csv")
        uclFunction.F8KeyText = "提出先追加"
        AddHandler uclFunction.F8KeyDown, Sub() OpenScreen("teishutsusaki")
        uclFunction.F9KeyText = "メニュー"
        AddHandler uclFunction.F9KeyDown, Sub() OpenScreen("menu")
        ' F12 only gets a caption here; uclFunction_F12KeyDown does the closing.
        uclFunction.F12KeyText = "終了"
        Me.Controls.AddRange(New Control() {New Label With {.Text = "銀行 (F3)", .Location = New Point(20, 23)}, txtBank,
            New Label With {.Text = "税目・提出先 (F4)", .Location = New Point(20, 58)}, txtZeimoku, txtTeishutsusaki, lblResult, uclFunction})
    End Sub

    ''' <summary>The screen the command line names, opened once the window shows.</summary>
    Public Property StartScreen As String

    Protected Overrides Sub OnShown(ByVal e As EventArgs)
        MyBase.OnShown(e)
        ' The start screen opens only after the window has shown; with no command-line argument
        ' StartScreen is Nothing and nothing opens.
        If StartScreen IsNot Nothing Then OpenScreen(StartScreen)
    End Sub

    ''' <summary>Opens the screen named (as on the command line).</summary>
    Public Sub OpenScreen(ByVal name As String)
        Select Case name
            Case "menu"
                FormController.Instance.ShowDialog(New ExampleMenu, Me, Nothing)
            Case "tree"
                FormController.Instance.ShowDialog(New ExampleTreeInput, Me, Nothing)
            Case "bank"
                bankSearch.ShowGuide()
            Case "guide"
                ' The guide is given the current box values each time it opens, not the values
                ' from construction.
                eltaxGuide.ZeimokuKbn = txtZeimoku.Text
                eltaxGuide.ChihoKokyoCode = txtTeishutsusaki.Text
                eltaxGuide.DisplayGuide()
            Case "teishutsusaki"
                ' Using disposes the dialog after its result fields are read, and the label
                ' changes only when the dialog returns OK.
                Using dialog As New frmFwkDssELtaxTeishutsusakiSelect With {.ZeimokuKbn = txtZeimoku.Text, .ChihoKokyoCode = txtTeishutsusaki.Text}
                    If FormController.Instance.ShowDialog(dialog, Me, Nothing) = DialogResult.OK Then
                        lblResult.Text = String.Join(" ", dialog.ChihoKokyoCode, dialog.ZeimuJimushoCode, dialog.TeishutsusakiName)
                    End If
                End Using
            Case "update"
                FormController.Instance.ShowDialog(New frmUpdateInfo, Me, Nothing)
            Case "qsheet"
                Dim sheet As New TechnicalSupport.UI.frmTechnicalSupport
                ' The exception is created and passed to the sheet but never thrown; the sheet is
                ' shown modally with this form as owner.
                sheet.setException(New ApplicationException("Example"))
                sheet.ShowDialog(Me)
            Case "csv"
                SaveAndLoadCsv()
            Case Else
                MessageBox.Show("menu, tree, bank, guide, teishutsusaki, update, qsheet, csv", Me.Text)
        End Select
    End Sub

    ''' <summary>Saves a small table to a CSV file and loads it back.</summary>
    Private Sub SaveAndLoadCsv()
        Dim table As New DataTable
        table.Columns.Add("Code")
        table.Columns.Add("Name")
        table.Rows.Add("001", "東京, 本店")
        table.Rows.Add("002", "大阪")
        ' The temp file name is fixed, so each run overwrites the previous file.
        Dim file As String = Path.Combine(Path.GetTempPath(), "Pap05Example.csv")
        Dim util As New CsvUtility
        util.SaveCsv(file, New CsvFormat, table)
        Dim loaded As CsvLoadResultData = util.LoadCsv(file, False, New CsvFormat)
        ' Shows the file path, then one line per loaded row with its values joined by " | ".
        lblResult.Text = file & vbCrLf & String.Join(vbCrLf, loaded.CsvData.Rows.Cast(Of DataRow).Select(Function(r) String.Join(" | ", r.ItemArray)))
    End Sub

    Private Sub bankSearch_GuideClose(ByVal data As DataSet, ByVal ok As Boolean) Handles bankSearch.GuideClose
        ' The first row's BankCode is copied only on OK, and the first table must then have at
        ' least one row.
        If ok Then txtBank.Text = CStr(data.Tables(0).Rows(0)("BankCode"))
    End Sub

    Private Sub eltaxGuide_GuideClose(ByVal row As JalnorexGuideELtax.GuideRowData, ByVal ok As Boolean) Handles eltaxGuide.GuideClose
        If ok Then lblResult.Text = String.Join(" ", row.Code, row.NarrowCode, row.Name)
    End Sub

    ''' <summary>
    ''' Closing the main window ends Application.Run in Main.
    ''' </summary>
    Private Sub uclFunction_F12KeyDown() Handles uclFunction.F12KeyDown
        Me.Close()
    End Sub

End Class
