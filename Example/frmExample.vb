Imports System.IO
Imports Jalnorex.Pap05.Framework.UI
Imports Framework.Library.CSV

''' <summary>
''' The host's main window: a FormBase with the function-key bar; each key opens one library screen.
''' </summary>
Public Class frmExample
    Inherits FormBase

    Private WithEvents uclFunction As New JalnorexFunctionControl With {.Dock = DockStyle.Bottom}
    Private ReadOnly lblResult As New Label With {.Dock = DockStyle.Fill, .TextAlign = ContentAlignment.MiddleCenter}

    Public Sub New()
        Me.Name = "frmExample"
        Me.Text = "Pap05 Example"
        Me.Size = New Size(900, 400)
        uclFunction.F5KeyText = "更新確認"
        uclFunction.F6KeyText = "Qシート"
        uclFunction.F7KeyText = "CSV"
        uclFunction.F12KeyText = "終了"
        Me.Controls.AddRange(New Control() {lblResult, uclFunction})
    End Sub

    ''' <summary>The screen the command line names, opened once the window shows.</summary>
    Public Property StartScreen As String

    Protected Overrides Sub OnShown(ByVal e As EventArgs)
        MyBase.OnShown(e)
        If StartScreen IsNot Nothing Then OpenScreen(StartScreen)
    End Sub

    ''' <summary>Opens the screen named (as on the command line).</summary>
    Public Sub OpenScreen(ByVal name As String)
        Select Case name
            Case "update"
                FormController.Instance.ShowDialog(New frmUpdateInfo, Me, Nothing)
            Case "qsheet"
                Dim sheet As New TechnicalSupport.UI.frmTechnicalSupport
                sheet.setException(New ApplicationException("Example"))
                sheet.ShowDialog(Me)
            Case "csv"
                SaveAndLoadCsv()
            Case Else
                MessageBox.Show("menu, tree, guide, teishutsusaki, update, qsheet, csv", Me.Text)
        End Select
    End Sub

    ''' <summary>Saves a small table to a CSV file and loads it back.</summary>
    Private Sub SaveAndLoadCsv()
        Dim table As New DataTable
        table.Columns.Add("Code")
        table.Columns.Add("Name")
        table.Rows.Add("001", "東京, 本店")
        table.Rows.Add("002", "大阪")
        Dim file As String = Path.Combine(Path.GetTempPath(), "Pap05Example.csv")
        Dim util As New CsvUtility
        util.SaveCsv(file, New CsvFormat, table)
        Dim loaded As CsvLoadResultData = util.LoadCsv(file, False, New CsvFormat)
        lblResult.Text = file & vbCrLf & String.Join(vbCrLf, loaded.CsvData.Rows.Cast(Of DataRow).Select(Function(r) String.Join(" | ", r.ItemArray)))
    End Sub

    Private Sub uclFunction_F5KeyDown() Handles uclFunction.F5KeyDown
        OpenScreen("update")
    End Sub

    Private Sub uclFunction_F6KeyDown() Handles uclFunction.F6KeyDown
        OpenScreen("qsheet")
    End Sub

    Private Sub uclFunction_F7KeyDown() Handles uclFunction.F7KeyDown
        OpenScreen("csv")
    End Sub

    Private Sub uclFunction_F12KeyDown() Handles uclFunction.F12KeyDown
        Me.Close()
    End Sub

End Class
