Imports System.Reflection
Imports System.Windows.Forms
Imports Microsoft.Win32
Imports ePAPMigration

''' <summary>ePAPMigration's start path and frmMain's backup / restore against the SQL Server stand-in.</summary>
Public Class MigrationTests
    Implements IDisposable

    ''' <summary>
    ''' start reads the DataBase value under this key, and the first test removes it to check the
    ''' refusal path.
    ''' </summary>
    Private Const NMDBKey As String = "SOFTWARE\Jalnorex\Pap05\DataBase\NMDB"
    ''' <summary>
    ''' Written next to the executable by some tests and deleted after every test.
    ''' </summary>
    Private ReadOnly Ini As String = IO.Path.Combine(Application.StartupPath, "Update.ini")
    ''' <summary>
    ''' Captured when the test instance is built; it is Nothing if the key or value is missing, and
    ''' is restored in Dispose.
    ''' </summary>
    Private ReadOnly SavedNMDB As Object = Registry.LocalMachine.OpenSubKey(NMDBKey)?.GetValue("DataBase")
    ''' <summary>
    ''' Nine hex digits of a fresh GUID, used in file names and row keys so that runs do not
    ''' collide.
    ''' </summary>
    Private ReadOnly Key As String = Guid.NewGuid().ToString("N").Substring(0, 9)
    ''' <summary>
    ''' Collects "MB:" and "F:" entries across WithDialogs calls; tests clear it between rounds.
    ''' </summary>
    Private ReadOnly Shown As New List(Of String)

    ''' <summary>
    ''' xUnit builds a new instance for each test and calls Dispose after it, so the registry value
    ''' and Update.ini are reset after every test.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        SetNMDB(SavedNMDB)
        IO.File.Delete(Ini)
    End Sub

    Private Shared Sub SetNMDB(ByVal value As Object)
        Using k As RegistryKey = Registry.LocalMachine.CreateSubKey(NMDBKey)
            ' Nothing removes the value; passing False stops DeleteValue from throwing when it is
            ' already missing.
            If value Is Nothing Then k.DeleteValue("DataBase", False) Else k.SetValue("DataBase", value)
        End Using
    End Sub

    Private Shared Function Sql(ByVal db As String, ByVal text As String, ByVal ParamArray values() As Object) As Object
        Dim rows As DataTable = SqlOn(db, text, values)
        ' Returns the first cell of the first row, or Nothing when the statement returns no rows
        ' or no columns, such as an INSERT or DELETE.
        Return If(rows.Rows.Count = 0 OrElse rows.Columns.Count = 0, Nothing, rows.Rows(0)(0))
    End Function

    Private Shared Function Ctl(ByVal f As Form, ByVal name As String) As Object
        ' Reads a non-public instance property by name, which is how the tests reach the forms'
        ' controls. An unknown name throws.
        Return f.GetType().GetProperty(name, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f, Nothing)
    End Function

    ''' <summary>Runs body while a timer watches the topmost form: a message box is recorded ("MB:" text) and closed,
    ''' another form is recorded ("F:" title) when first seen and handed to act.</summary>
    Private Sub WithDialogs(ByVal body As Action, ByVal act As Action(Of Form))
        ' Unlike the MenuTests helper, a form may be handed to act again on later ticks. seen only
        ' limits the "F:" entry to once per form.
        Dim seen As New HashSet(Of Form)
        ' Blocks new acts while one is queued or running, so act never overlaps itself on the same
        ' form.
        Dim busy As Boolean
        Using t As New Timer With {.Interval = 100}
            AddHandler t.Tick, Sub()
                                   If Application.OpenForms.Count = 0 Then Return
                                   Dim f As Form = Application.OpenForms(Application.OpenForms.Count - 1)
                                   Dim msg As FieldInfo = f.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
                                   ' Message boxes are recorded and closed on every tick they are
                                   ' seen, without any once-only check.
                                   If msg IsNot Nothing Then
                                       Shown.Add("MB:" & CStr(msg.GetValue(f)))
                                       f.Close()
                                   ElseIf Not busy Then
                                       If seen.Add(f) Then Shown.Add("F:" & f.Text)
                                       busy = True ' acts after this tick: Mono fires no tick while one runs
                                       f.BeginInvoke(New MethodInvoker(Sub()
                                                                           act(f)
                                                                           busy = False
                                                                       End Sub))
                                   End If
                               End Sub
            t.Start()
            body()
        End Using
    End Sub

    <Fact>
    Public Sub StartNeedsRegistryValueAndMode2SkipsPassword()
        SetNMDB(Nothing)
        ' With no DataBase value, start shows only the refusal message box and no form.
        WithDialogs(Sub() Main.Main(New String() {}), Sub(f) f.Close())
        Assert.Single(Shown)
        Assert.StartsWith("MB:マイナンバー対応前のe-PAP環境では本ツールを使用することができません。", Shown(0))

        Shown.Clear()
        ' With StartMode=2, start skips the password dialog and opens the main form under a
        ' different title.
        SetNMDB("NMDB")
        IO.File.WriteAllText(Ini, "[Executemode]" & vbCrLf & "StartMode=2" & vbCrLf)
        WithDialogs(Sub() Main.Main(New String() {}), Sub(f) f.Close())
        Assert.Equal({"F:e-PAP環境移行ツール(マイナンバー情報対象外)"}, Shown)
    End Sub

    <Fact>
    Public Sub PasswordDialogRefusesWrongAndAcceptsRightPassword()
        SetNMDB("NMDB")
        ' Second round: Update.ini's Password replaces the built-in one.
        For Each tried In {({"wrong", "essamshainsenyou"}), ({"essamshainsenyou", "kaigi2026"})}
            If tried(1) = "kaigi2026" Then IO.File.WriteAllText(Ini, "[Executemode]" & vbCrLf & "Password=kaigi2026" & vbCrLf)
            Shown.Clear()
            WithDialogs(Sub() Main.Main(New String() {}),
                        Sub(f)
                            ' The main form is closed as soon as it is seen, which ends the run so
                            ' the assert can follow.
                            If TypeOf f Is frmMain Then f.Close() : Return
                            Dim box As TextBox = Ctl(f, "txtPassword")
                            ' The same dialog is acted on twice. When the box is still empty, the
                            ' first try is typed. After the rejection message box, the box is no
                            ' longer empty, so the second try is typed.
                            box.Text = If(box.Text = "", tried(0), tried(1))
                            CType(Ctl(f, "btnOK"), Button).PerformClick()
                        End Sub)
            ' Both rounds expect the same sequence: dialog, rejection, main form.
            Assert.Equal({"F:パスワード入力", "MB:パスワードが間違っています。", "F:e-PAP環境移行ツール"}, Shown)
        Next
    End Sub

    ''' <summary>Shows frmMain with the backup file and export folder filled in, clicks the buttons in turn (running
    ''' between after the first) and returns the result lines.</summary>
    Private Function OnMainForm(ByVal backupFile As String, ByVal exportFolder As String, ByVal between As Action, ByVal ParamArray buttons() As String) As String()
        ' Clears the fixed office's mobile-control rows before every run.
        Sql("Pap05DB", "DELETE FROM T_FwkMobileControl WHERE JimushoID = 'Jalnorex00'")
        Using f As New frmMain
            f.Show()
            Ctl(f, "txtBackupFile").Text = backupFile
            Ctl(f, "txtExportFolder").Text = exportFolder
            For i As Integer = 0 To buttons.Length - 1
                ' between runs just before the second button, so it may be Nothing when only one
                ' button is given.
                If i = 1 Then between()
                CType(Ctl(f, buttons(i)), Button).PerformClick()
            Next
            ' Each non-empty line of txtResult becomes one element.
            Return CStr(Ctl(f, "txtResult").Text).Split({Environment.NewLine}, StringSplitOptions.RemoveEmptyEntries)
        End Using
    End Function

    <Fact>
    Public Sub BackupRefusedWhileUserLoggedIn()
        SetNMDB("NMDB")
        Dim bak As String = IO.Path.Combine(IO.Path.GetTempPath(), Key & ".bak")
        ' A logged-in user for the fixed office. Its terminal GUID is Key and its user ID is "U"
        ' plus Key.
        Sql("Pap05DB", "INSERT INTO T_FwkLoginUser (JimushoID, TerminalGuid, UserID, TerminalName) VALUES ('Jalnorex00', @p0, @p1, 'PC1')", Key, "U" & Key)
        Try
            Dim lines As String() = OnMainForm(bak, "", Nothing, "btnBackup")
            Assert.Single(lines)
            Assert.Contains("ログイン中のユーザーがいるため", lines(0))
            ' The refusal names the user and terminal as "U<key>(PC1)".
            Assert.Contains("U" & Key & "(PC1)", lines(0))
            ' A refused backup writes no file.
            Assert.False(IO.File.Exists(bak))
        Finally
            Sql("Pap05DB", "DELETE FROM T_FwkLoginUser WHERE TerminalGuid = @p0", Key)
        End Try
    End Sub

    <Fact>
    Public Sub BackupThenRestoreBringsBackDeletedRowsAndSetsExportFolder()
        SetNMDB("NMDB")
        Dim bak As String = IO.Path.Combine(IO.Path.GetTempPath(), Key & ".bak")
        ' The path is only written into the database and is never created on disk.
        Dim export As String = "D:\ePAP\Export" & Key
        ' Removes every login row for the office, so the backup is not refused as in the previous
        ' test.
        Sql("Pap05DB", "DELETE FROM T_FwkLoginUser WHERE JimushoID = 'Jalnorex00'")
        ' One row in each database, so backup and restore can be checked for both.
        Sql("Pap05DB", "INSERT INTO M_FwkHelp (HelpID, ControlID, HelpContext) VALUES (@p0, '', 'help')", Key)
        Sql("NMDB", "INSERT INTO T_FwkMyNumber (JimushoID, NumberID, KomonsakiID, MyNumber) VALUES (@p0, 1, 'K1', '123456789012')", Key)
        Dim deleteRows As Action = Sub()
                                       Sql("Pap05DB", "DELETE FROM M_FwkHelp WHERE HelpID = @p0", Key)
                                       Sql("NMDB", "DELETE FROM T_FwkMyNumber WHERE JimushoID = @p0", Key)
                                   End Sub
        Try
            ' Backup runs, then the rows are deleted, then restore runs. The rows can only be
            ' found again if restore brings back the backed-up data.
            Dim lines As String() = OnMainForm(bak, export, deleteRows, "btnBackup", "btnRestore")
            Assert.Equal({"Pap05DB: バックアップしました", "NMDB: バックアップしました", "Pap05DB: リストアしました", "NMDB: リストアしました",
                          "エクスポートフォルダを更新しました: " & export}, lines)
            Assert.Equal("help", Sql("Pap05DB", "SELECT HelpContext FROM M_FwkHelp WHERE HelpID = @p0", Key))
            Assert.Equal("123456789012", Sql("NMDB", "SELECT MyNumber FROM T_FwkMyNumber WHERE JimushoID = @p0", Key))
            ' Restore also stores the export folder for the fixed office.
            Assert.Equal(export, Sql("Pap05DB", "SELECT ExportFolderPath FROM M_CmmJimushoInfo WHERE JimushoID = 'Jalnorex00'"))
        Finally
            ' The same delete also serves as cleanup.
            deleteRows()
            IO.File.Delete(bak)
        End Try
    End Sub

End Class
