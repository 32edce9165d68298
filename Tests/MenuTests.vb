Imports System.Drawing
Imports System.Reflection
Imports System.Windows.Forms
Imports Microsoft.Win32
Imports Jalnorex.Pap05.Framework.Data
Imports Jalnorex.Pap05.Framework.UI
Imports U = Tests.UIControlsTests

''' <summary>A subsystem menu on MenuBase, the e-filing panel and the feature-mark button as a program hosts them (Xvfb).</summary>
Public Class MenuTests

    ''' <summary>A subsystem menu as a subsystem builds it: numbered buttons that open their forms, the e-filing panel, F2 handled.</summary>
    Private Class TestMenu
        Inherits MenuBase
        ''' <summary>
        ''' Holds, in arrival order, the name of each clicked menu button and "F2" for each F2 key
        ''' event; the first test compares the whole list with its expected sequence.
        ''' </summary>
        Friend ReadOnly Got As New List(Of String)
        ''' <summary>
        ''' btn01 has no FunctionID, and the first test expects it to be enabled even before any
        ''' permission row exists.
        ''' </summary>
        Friend WithEvents btn01 As New JalnorexMenuButton With {.Name = "btn01", .MenuNumber = "01", .FormID = "frmUpdateInfo", .Text = "01", .Location = New Point(20, 60)}
        ''' <summary>
        ''' btn02 carries FunctionID F02, so the test expects it to stay disabled until an
        ''' M_FwkFuncPermission row for F02 exists for this user, office and subsystem.
        ''' </summary>
        Friend WithEvents btn02 As New JalnorexMenuButton With {.Name = "btn02", .MenuNumber = "02", .FormID = "frmUpdateInfo", .FunctionID = "F02", .Text = "02", .Location = New Point(20, 100)}
        ''' <summary>
        ''' The tests reach the panel's inner buttons btnEtax and btnELtax by name through Find, not
        ''' through this field.
        ''' </summary>
        Friend ReadOnly Dss As New JalnorexDssMenu With {.Location = New Point(200, 60)}
        Sub New(ByVal id As String, ByVal ctx As UserContextData)
            ' The tests pass either frmTstMenu or frmNkyMenu. Only the frmNkyMenu rounds assert
            ' that the subsystem password dialog appears.
            Name = id
            ' The menu gets the context directly. The second half of the first test later points
            ' FormController at a different context, and the menu must still use this one.
            UserContext = ctx
            Controls.AddRange(New Control() {btn01, btn02, Dss})
        End Sub
        ''' <summary>
        ''' One handler serves both buttons. It records the sender's name and then opens the
        ''' button's FormID through the base class. Both buttons name frmUpdateInfo, and the first
        ''' test finds that form open afterwards.
        ''' </summary>
        Private Sub Clicked(ByVal sender As Object, ByVal e As EventArgs) Handles btn01.Click, btn02.Click
            Got.Add(CType(sender, Control).Name)
            NextFormOpen(CType(sender, JalnorexMenuButton).FormID)
        End Sub
        ''' <summary>
        ''' Runs when the base class raises F2KeyDown. The first test sends the F2 keysym while the
        ''' menu is active and expects "F2" to come before "btn01".
        ''' </summary>
        Private Sub OnF2() Handles MyBase.F2KeyDown
            Got.Add("F2")
        End Sub
        ''' <summary>
        ''' Exposes the base class's function bar so the tests can read F3Enabled.
        ''' </summary>
        Friend ReadOnly Property Bar As JalnorexFunctionControl
            Get
                Return uclBaseFunction
            End Get
        End Property
    End Class

    Private Shared Function NewContext(ByVal subSystemID As String) As UserContextData
        ' The office ID is "M" plus the first 8 hex digits of a fresh GUID, for example
        ' "M3f2a9c1b". Each test's rows in the shared database therefore belong to an office no
        ' other test uses.
        Dim ctx As New UserContextData With {.JimushoID = "M" & Guid.NewGuid().ToString("N").Substring(0, 8), .SubSystemID = subSystemID}
        ctx.User.UserID = "u1"
        ctx.User.GroupKbn = "0"
        ctx.Komonsaki.KomonsakiID = "K1"
        ctx.Komonsaki.NaibuID = 1
        ' The same context is also made the controller's current one, so forms that read it from
        ' FormController see the same office.
        FormController.Instance.UserContext = ctx
        Return ctx
    End Function

    ''' <summary>Presses keys through XTest, letting events run with DoEvents (U.Pump would lose its exit in a modal dialog the key opens).</summary>
    Private Shared Sub Press(ParamArray keysyms As Integer())
        ' Each keysym is sent as a press and then a release. After each event, messages are pumped
        ' for about 60 ms in 5 ms steps, so the window handles one key before the next one
        ' arrives.
        For Each k In keysyms
            For Each down In {True, False}
                ' The keysym is turned into a keycode for display U.X before it is faked.
                U.XTestFakeKeyEvent(U.X, U.XKeysymToKeycode(U.X, New IntPtr(k)), down, IntPtr.Zero)
                U.XFlush(U.X)
                Dim sw = Stopwatch.StartNew()
                While sw.ElapsedMilliseconds < 60
                    Application.DoEvents()
                    Threading.Thread.Sleep(5)
                End While
            Next
        Next
    End Sub

    ''' <summary>Types the number into the focused box and presses Enter (a digit's keysym is its character code).</summary>
    Private Shared Sub TypeNumber(ByVal digits As String)
        ' For example, "98" becomes keysyms 57 and 56 followed by Return.
        Press(digits.Select(Function(c) AscW(c)).Concat({U.XK_Return}).ToArray())
    End Sub

    ''' <summary>Runs body while a timer records each new topmost form (its title) and hands it to act once; a message box is recorded (its text) and closed.</summary>
    Private Shared Function WithDialogs(ByVal body As Action, ByVal act As Action(Of Form)) As List(Of String)
        ' shown keeps titles and message texts in the order they were first seen. seen ensures
        ' each form is handed to act at most once.
        Dim shown As New List(Of String), seen As New HashSet(Of Form)
        ' The timer ticks only while a message loop runs, such as a modal dialog's loop or
        ' DoEvents in Press. It is disposed, and so stopped, as soon as body returns.
        Using t As New Timer With {.Interval = 100}
            AddHandler t.Tick, Sub()
                                   If Application.OpenForms.Count = 0 Then Return
                                   ' The last entry in OpenForms is taken as the newest form.
                                   Dim f As Form = Application.OpenForms(Application.OpenForms.Count - 1)
                                   If Not seen.Add(f) Then Return
                                   ' A form with a non-public instance field msgbox_text is
                                   ' treated as a message box, and that field's text is recorded
                                   ' instead of the form's title.
                                   Dim msg As FieldInfo = f.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
                                   shown.Add(If(msg Is Nothing, f.Text, CStr(msg.GetValue(f))))
                                   ' act or Close is queued with BeginInvoke so it runs after this
                                   ' tick handler has returned, not inside it.
                                   f.BeginInvoke(New MethodInvoker(Sub() If msg Is Nothing Then act(f) Else f.Close()))
                               End Sub
            t.Start()
            body()
        End Using
        Return shown
    End Function

    ''' <summary>
    ''' Searches depth-first for the first Button whose text matches exactly, clicks it, and returns
    ''' True. It returns False if no such button exists; the third test passes a full-width "ＯＫ".
    ''' </summary>
    Private Shared Function ClickButton(ByVal parent As Control, ByVal text As String) As Boolean
        For Each c As Control In parent.Controls
            If TypeOf c Is Button AndAlso c.Text = text Then CType(c, Button).PerformClick() : Return True
            If ClickButton(c, text) Then Return True
        Next
        Return False
    End Function

    Private Shared Function Find(ByVal parent As Control, ByVal name As String) As Control
        ' Searches all descendants. A missing name throws when index 0 is taken, rather than
        ' returning Nothing.
        Return parent.Controls.Find(name, True)(0)
    End Function

    <Fact>
    Public Sub SubsystemMenuOpensTypedNumberByPermissionForwardsFKeysAndAsksPassword()
        Dim ctx = NewContext("Nky")
        Using m As New TestMenu("frmTstMenu", ctx)
            ' The menu must be active so that the faked keys reach it.
            U.ShowActive(m)
            Assert.True(m.btn01.Enabled)
            Assert.False(m.btn02.Enabled)   ' no permission row for F02
            ' Typing 2 selects menu 02. Because btn02 is disabled, nothing is added to Got.
            TypeNumber("2")
            Press(&HFFBF)   ' F2
            ' Clears the typed number between the two entries, so that "01" alone selects btn01.
            m.ClearText()
            TypeNumber("01")
            Assert.Equal({"F2", "btn01"}, m.Got)
            ' Single throws unless exactly one open form is named frmUpdateInfo.
            Dim opened As Form = Application.OpenForms.Cast(Of Form).Single(Function(f) f.Name = "frmUpdateInfo")
            opened.Close()
        End Using

        ' These four rows, all under this office, give permission for F02, management permission,
        ' a revision-25 history row, and a subsystem password.
        Sql("INSERT INTO M_FwkFuncPermission (JimushoID, UserID, SubSystemID, FuncID) VALUES (@p0, 'u1', 'Nky', 'F02')", ctx.JimushoID)
        Sql("INSERT INTO M_FwkManagementPermission (JimushoID, UserID) VALUES (@p0, 'u1')", ctx.JimushoID)
        Sql("INSERT INTO T_FwkVersionHistory (JimushoID, SubSystemID, Revision, DataVersion) VALUES (@p0, 'Nky', '25.2014.1.1', 1)", ctx.JimushoID)
        Sql("INSERT INTO T_FwkSubSystemPassword (JimushoID, KomonsakiID, SubSystemID, Password) VALUES (@p0, 'K1', 'Nky', 'pw')", ctx.JimushoID)
        FormController.Instance.UserContext = New UserContextData With {.JimushoID = ctx.JimushoID, .SubSystemID = "Fwk"}   ' the login's context: the menu's own is asked
        ' There are two rounds. In the first, an empty password is entered, then the right one. In
        ' the second, the dialog is cancelled. A round is the successful one exactly when answers
        ' has length 2.
        For Each answers In {({"", "pw"}), ({Nothing})}
            ' Not wrapped in Using; the menu is closed at the end of each round.
            Dim m As New TestMenu("frmNkyMenu", ctx)
            Dim shown = WithDialogs(Sub() m.Show(),
                                    Sub(f)
                                        ' Only the password dialog is answered; other forms are
                                        ' just recorded.
                                        If Not TypeOf f Is frmFwkSubSystemPassword Then Return
                                        For Each a In answers
                                            ' For example, in round one "" is rejected, its
                                            ' message box is recorded and closed by the timer,
                                            ' then "pw" is accepted, DialogResult becomes OK and
                                            ' the loop ends.
                                            If f.DialogResult = DialogResult.OK Then Exit For
                                            ' A Nothing entry cancels the dialog instead of typing
                                            ' anything.
                                            If a Is Nothing Then f.CancelButton.PerformClick() : Exit For
                                            Find(f, "txtPassword").Text = a
                                            f.AcceptButton.PerformClick()
                                        Next
                                    End Sub)
            Assert.Contains("パスワード入力", shown)
            ' MenuIn is expected to be true only in the round that ends with the right password.
            Assert.Equal(answers.Length = 2, m.MenuIn)
            Assert.Equal(answers.Length = 2, shown.Contains("パスワードが違います。"))
            ' Both checks are expected to hold even in the cancelled round.
            Assert.True(m.btn02.Enabled)   ' permission row for F02
            Assert.True(m.Bar.F3Enabled)   ' management permission and revision 25: F3 sets the password
            m.Close()
        Next
        ' After both rounds, exactly one T_FwkShoriKbn row with a LastUpdateTime exists for this
        ' office, NaibuID 1 (the context's) and subsystem Nky.
        Assert.Single(Sql("SELECT LastUpdateTime FROM T_FwkShoriKbn WHERE JimushoID = @p0 AND NaibuID = 1 AND SubSystemID = 'Nky' AND LastUpdateTime IS NOT NULL", ctx.JimushoID).Rows)
    End Sub

    <Fact>
    Public Sub EFilingPanelAppliesAccessRulesAndOpensItsFormsThroughFormController()
        Dim ctx = NewContext("Zai")
        ' Both keys are under HKLM. Their earlier values are saved and restored in Finally, so
        ' later tests see the machine as it was.
        Using sys As RegistryKey = Registry.LocalMachine.CreateSubKey("SOFTWARE\Jalnorex\Pap05\SystemInfo"),
              mobile As RegistryKey = Registry.LocalMachine.CreateSubKey("SOFTWARE\Jalnorex\Pap05\MobileInfo")
            Dim savedType As Object = sys.GetValue("LocalType"), savedDss As Object = mobile.GetValue("IsGetDss")
            Try
                ' First case: the HonsyaSingle local type.
                sys.SetValue("LocalType", CInt(FwkConst.LocalType.HonsyaSingle))
                Using m As New TestMenu("frmTstMenu", ctx)
                    ' ELtax is turned off on the panel before it is shown, and the test then
                    ' expects only btnEtax to be enabled.
                    m.Dss.EnabledELtax = False
                    ' The act does nothing, so forms are only recorded, while message boxes are
                    ' recorded and closed by the timer.
                    Dim shown = WithDialogs(Sub()
                                                U.ShowActive(m)
                                                ' Entering 98 leads to the frmDssMakeEtaxData
                                                ' lookup, whose not-found message the test then
                                                ' expects.
                                                TypeNumber("98")
                                            End Sub, Sub(f)
                                                     End Sub)
                    Assert.True(Find(m, "btnEtax").Enabled)
                    Assert.False(Find(m, "btnELtax").Enabled)
                    Assert.Contains("画面が見つかりませんでした。フォームID : frmDssMakeEtaxData", shown)   ' the registry holds no such form
                End Using
                sys.SetValue("LocalType", 3)   ' a mobile PC without e-filing
                mobile.SetValue("IsGetDss", "0")
                Using m As New TestMenu("frmTstMenu", ctx)
                    m.Show()
                    ' Or does not short-circuit, so both buttons are read and both must be
                    ' disabled.
                    Assert.False(Find(m, "btnEtax").Enabled Or Find(m, "btnELtax").Enabled)
                End Using
                Using f As New FormBase, dss As New JalnorexDssMenu   ' no user context: the whole panel is off
                    f.Controls.Add(dss)
                    f.Show()
                    Assert.False(Find(dss, "JalnorexGroupBox1").Enabled)
                End Using
            Finally
                ' A value that did not exist before is deleted again; passing False stops
                ' DeleteValue from throwing if it is already gone.
                If savedType Is Nothing Then sys.DeleteValue("LocalType", False) Else sys.SetValue("LocalType", savedType)
                If savedDss Is Nothing Then mobile.DeleteValue("IsGetDss", False) Else mobile.SetValue("IsGetDss", savedDss)
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub FeatureMarkOpensItsLinkAndHidesForNowOrForGood()
        Dim ctx = NewContext("Zai")
        ' The marker and script paths are named after the unique office, inside the temp folder.
        Dim marker As String = IO.Path.Combine(IO.Path.GetTempPath(), ctx.JimushoID & ".opened"), script As String = marker & ".sh"
        ' The script only creates the marker, so opening the link can be observed as the marker
        ' file appearing.
        IO.File.WriteAllText(script, "#!/bin/sh" & vbLf & "touch " & marker & vbLf)
        ' Makes the script executable so it can be started directly as the link.
        Process.Start("chmod", "+x " & script).WaitForExit()
        Using f As New FormBase With {.UserContext = ctx}
            Dim marks As New List(Of JalnorexKinokyokaInfoButton)
            For Each id In {"btnA", "btnB"}
                ' The two marks differ only in ControlID, which becomes the ControlName in the
                ' rows checked at the end.
                marks.Add(New JalnorexKinokyokaInfoButton With {.Usercontext = ctx, .SubSystemID = "Zai", .Revision1 = 27, .FormID = "frmTstMenu", .ControlID = id, .LinkURL = script, .InfoKbn = "0"})
                f.Controls.Add(marks.Last())
            Next
            f.Show()
            ' The link's process runs on its own, so the loop waits up to 30 × 100 ms = 3 s for
            ' the marker.
            marks(0).PerformClick()
            For i As Integer = 1 To 30
                If IO.File.Exists(marker) Then Exit For
                Threading.Thread.Sleep(100)
            Next
            Assert.True(IO.File.Exists(marker))
            marks(0).ContextMenuStrip.Items(1).PerformClick()   ' 一時的に表示しない
            ' This menu item opens a confirmation dialog, and the act closes it by clicking its
            ' full-width OK button.
            Dim shown = WithDialogs(Sub() marks(1).ContextMenuStrip.Items(2).PerformClick(),   ' 次回から表示しない
                                    Sub(dlg) ClickButton(dlg, "ＯＫ"))
            Assert.Contains("確認", shown)
            ' Both marks are expected to be disposed, one hidden for now and the other for good.
            Assert.True(marks.All(Function(b) b.IsDisposed))
            Dim rows = Sql("SELECT ControlName, IchijiHihyojiFlg FROM T_FwkKinoKyokaDispManageInfo WHERE JimushoID = @p0 ORDER BY ControlName", ctx.JimushoID)
            ' Rows come back ordered by ControlName: btnA has the temporary flag set and btnB does
            ' not.
            Assert.Equal({"btnA:True", "btnB:False"}, rows.Rows.Cast(Of DataRow).Select(Function(r) r(0).ToString() & ":" & CBool(r(1)).ToString()))
        End Using
        ' Cleanup runs only after the asserts pass; a failed assert leaves both files in the temp
        ' folder.
        IO.File.Delete(marker)
        IO.File.Delete(script)
    End Sub

End Class
