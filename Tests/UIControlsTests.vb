Imports System.Drawing
Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Windows.Forms
Imports GrapeCity.Win.ElTabelle
Imports GrapeCity.Win.ElTabelle.Editors
Imports Jalnorex.Pap05.Framework.Data
Imports Jalnorex.Pap05.Framework.UI

''' <summary>006's controls on a FormBase, driven by real key strokes on the Xvfb display.</summary>
Public Class UIControlsTests

    ' Keys go in through XTest (Mono's SendKeys turns F-keys into letters).
    <DllImport("libX11")> Private Shared Function XOpenDisplay(ByVal name As IntPtr) As IntPtr
    End Function
    ''' <summary>
    ''' These Xlib calls make a form active and map keys. Every one takes the display handle X.
    ''' </summary>
    <DllImport("libX11")> Friend Shared Function XInternAtom(ByVal d As IntPtr, ByVal name As String, ByVal onlyIfExists As Boolean) As IntPtr
    End Function
    <DllImport("libX11")> Friend Shared Function XDefaultRootWindow(ByVal d As IntPtr) As IntPtr
    End Function
    <DllImport("libX11")> Friend Shared Function XChangeProperty(ByVal d As IntPtr, ByVal w As IntPtr, ByVal prop As IntPtr, ByVal type As IntPtr, ByVal format As Integer, ByVal mode As Integer, ByRef data As IntPtr, ByVal n As Integer) As Integer
    End Function
    <DllImport("libX11")> Friend Shared Function XSetInputFocus(ByVal d As IntPtr, ByVal w As IntPtr, ByVal revertTo As Integer, ByVal time As IntPtr) As Integer
    End Function
    <DllImport("libX11")> Friend Shared Function XKeysymToKeycode(ByVal d As IntPtr, ByVal keysym As IntPtr) As Byte
    End Function
    <DllImport("libX11")> Friend Shared Function XFlush(ByVal d As IntPtr) As Integer
    End Function
    <DllImport("libXtst.so.6")> Friend Shared Function XTestFakeKeyEvent(ByVal d As IntPtr, ByVal keycode As UInteger, ByVal press As Boolean, ByVal delay As IntPtr) As Integer
    End Function
    <DllImport("libXtst.so.6")> Private Shared Function XTestFakeMotionEvent(ByVal d As IntPtr, ByVal screen As Integer, ByVal x As Integer, ByVal y As Integer, ByVal delay As IntPtr) As Integer
    End Function
    <DllImport("libXtst.so.6")> Private Shared Function XTestFakeButtonEvent(ByVal d As IntPtr, ByVal button As UInteger, ByVal press As Boolean, ByVal delay As IntPtr) As Integer
    End Function
    ''' <summary>
    ''' There is one display connection for the class. IntPtr.Zero opens the display named by the
    ''' DISPLAY environment variable.
    ''' </summary>
    Friend Shared ReadOnly X As IntPtr = XOpenDisplay(IntPtr.Zero)
    ''' <summary>
    ''' These are keysyms, not keycodes; Key maps each one to this display's keycode.
    ''' </summary>
    Friend Const XK_Shift As Integer = &HFFE1, XK_Return As Integer = &HFF0D, XK_F5 As Integer = &HFFC2, XK_KP_Multiply As Integer = &HFFAA, XK_Tab As Integer = &HFF09

    ''' <summary>A FormBase holding the controls, shown active (ShowActive).</summary>
    Friend Shared Function NewForm(ParamArray controls As Control()) As FormBase
        ' 700 by 300 leaves room for the widest layout below, with the group box at Left 220 and
        ' the date editor at Top 100.
        Dim f As New FormBase With {.Name = "frmUITest", .UserContext = New UserContextData, .Size = New Size(700, 300)}
        f.Controls.AddRange(controls)
        ShowActive(f)
        Return f
    End Function

    ''' <summary>Shows the form as the active window with the keyboard focus (Xvfb runs no window manager).</summary>
    Friend Shared Sub ShowActive(ByVal f As Form)
        f.Show()
        Application.DoEvents()
        ' With no window manager, nothing sets _NET_ACTIVE_WINDOW. The form's handle is written
        ' into that root-window property directly, and then the form is given the input focus.
        XChangeProperty(X, XDefaultRootWindow(X), XInternAtom(X, "_NET_ACTIVE_WINDOW", False), New IntPtr(33), 32, 0, f.Handle, 1)
        XSetInputFocus(X, f.Handle, 2, IntPtr.Zero)
        ' Pumping lets the focus change arrive before any key is sent.
        Pump()
    End Sub

    ''' <summary>Runs a real message loop for ms (Mono's DoEvents skips the key pre-processing, ProcessDialogKey too).</summary>
    Friend Shared Sub Pump(Optional ByVal ms As Integer = 100)
        ' Flushing sends queued X requests to the server before the loop starts waiting.
        XFlush(X)
        Dim ctx As New ApplicationContext
        Dim t As New Timer With {.Interval = ms}
        ' The single tick stops the timer and ends the context, so Application.Run returns after
        ' about ms milliseconds. Events that arrive meanwhile go through the full message loop.
        AddHandler t.Tick, Sub()
                               t.Stop()
                               ctx.ExitThread()
                           End Sub
        t.Start()
        Application.Run(ctx)
        t.Dispose()
    End Sub

    Friend Shared Sub Key(ByVal keysym As Integer, ByVal down As Boolean)
        ' Every press or release is followed by 50 ms of pumping, so the form handles it before
        ' the next event.
        XTestFakeKeyEvent(X, XKeysymToKeycode(X, New IntPtr(keysym)), down, IntPtr.Zero)
        Pump(50)
    End Sub

    ''' <summary>A real left click at the middle of the control (XTest).</summary>
    Friend Shared Sub MouseClick(ByVal c As Control)
        ' Integer division finds the middle; for example, a 75×23 control is clicked at (37, 11)
        ' in its own coordinates, then converted to screen coordinates.
        Dim p = c.PointToScreen(New Point(c.Width \ 2, c.Height \ 2))
        XTestFakeMotionEvent(X, -1, p.X, p.Y, IntPtr.Zero)
        ' A press and then a release, with pumping after each, make one full click.
        For Each down In {True, False}
            XTestFakeButtonEvent(X, 1, down, IntPtr.Zero)
            Pump(50)
        Next
    End Sub

    Friend Shared Sub Press(ByVal keysym As Integer)
        Key(keysym, True)
        Key(keysym, False)
    End Sub

    <Fact>
    Public Sub FunctionBarRaisesF5AndShiftF5AndShowsShiftCaptionsWhileShiftIsDown()
        ' F6 has a caption only in its Shift layer, through SF6KeyText. So key6 is expected to be
        ' enabled only while Shift is held.
        Dim bar As New JalnorexFunctionControl With {.Dock = DockStyle.Bottom, .F5KeyText = "更新", .SF5KeyText = "再計算", .SF6KeyText = "シフト"}
        Dim txt As New TextBox
        Dim f = NewForm(txt, bar)
        Dim key6 = bar.Controls.Find("btnFunctionKey6", True)(0)
        Dim got As New List(Of String)
        AddHandler bar.F5KeyDown, Sub() got.Add("F5")
        ' This handler runs while Shift is still down, so refreshing here records key6's
        ' Shift-held state.
        AddHandler bar.SF5KeyDown, Sub()
                                       key6.Refresh()
                                       got.Add("SF5 key6 shown=" & key6.Enabled)
                                   End Sub
        ' F5 has to reach the bar while a different control holds the focus.
        txt.Focus()
        Press(XK_F5)
        Key(XK_Shift, True)
        Press(XK_F5)
        Key(XK_Shift, False)
        ' The longer pump lets the Shift release be processed before key6 is checked.
        Pump(300)
        key6.Refresh()
        Assert.Equal({"F5", "SF5 key6 shown=True"}, got)
        Assert.False(key6.Enabled)   ' Shift released: F6 has no caption of its own
        f.Close()
    End Sub

    <Fact>
    Public Sub EnterOnButtonMovesFocusInsteadOfClicking()
        Dim btn As New JalnorexButton With {.Text = "実行", .TabIndex = 0}
        Dim nextBox As New TextBox With {.Top = 40, .TabIndex = 1}
        Dim f = NewForm(btn, nextBox)
        Dim clicked As Boolean
        AddHandler btn.Click, Sub() clicked = True
        btn.Focus()
        ' Enter on the button raises no Click; instead the focus moves to nextBox, the next
        ' control in tab order.
        Press(XK_Return)
        Assert.False(clicked)
        Assert.Same(nextBox, f.ActiveControl)
        f.Close()
    End Sub

    <Fact>
    Public Sub DateEditorClampsTheDayToTheMonthAndErrorCheckMarksTheFirstMissingPart()
        Dim d As New JalnorexDateTimeEditor5
        Dim f = NewForm(d)
        d.Value = New Date(2023, 1, 31)
        ' February 2023 has no day 31, so the day is clamped to 28.
        d.Month = 2
        Assert.Equal(New Date(2023, 2, 28), d.Value)

        d.Value = Nothing
        d.Year = 2024
        ' Year and day are set and the month is left empty, so ErrorCheck fails and marks only the
        ' month combo.
        d.Day = 5
        Assert.False(d.ErrorCheck())
        Assert.True(d.cmbMonth.IsError)
        Assert.False(d.cmbYear.IsError Or d.cmbDay.IsError)

        ' Day hidden: month is the last part, so its move forward leaves the editor.
        d.VisibleDay = False
        ' Making Tab a NextControl action on the month combo turns the press below into a forward
        ' move out of that part.
        d.cmbMonth.Shortcuts = New GrapeCity.Win.Input.ShortcutCollection({"Tab"}, {GrapeCity.Win.Input.KeyActions.NextControl})
        Dim exits As New List(Of Object)
        AddHandler d.KeyExit, Sub(sender, e) exits.Add(sender)
        d.cmbMonth.Focus()
        Press(XK_Tab)
        ' KeyExit is raised exactly once, with the month combo as sender.
        Assert.Equal({d.cmbMonth}, exits)
        f.Close()
    End Sub

    <Fact>
    Public Sub SheetKeypadMultiplyTimesHundredWithinMaxValue()
        Dim ms As New MemoryStream
        TemplateFileProcessor.Save(ms, New Template(1, 1, 1, 0))
        ' The stream must be rewound after Save, otherwise LoadTemplate would start reading at its
        ' end.
        ms.Position = 0
        Dim s As New JalnorexMultiRowSheet
        s.LoadTemplate(ms)
        s.MaxMRows = 1
        Dim pos As New MPosition(0, 0, 0)
        ' MaxValue 999999 is the cap that the third keypad press below runs into.
        s(pos).Editor = New NumberEditor With {.MaxValue = 999999D}
        s(pos).Value = 12D
        Dim f = NewForm(s)
        s.Focus()
        s.ActivePosition = pos
        ' Keypad * multiplies the active cell by 100, so 12 becomes 1200, and the cell is not left
        ' in edit mode.
        Press(XK_KP_Multiply)
        Assert.Equal(1200D, CDec(s(pos).Value))   ' once: the key reaches the sheet one time
        Assert.False(s.IsCurrentCellInEditMode)
        Press(XK_KP_Multiply)
        ' 120000 is still within 999999, so the second press applies.
        Assert.Equal(120000D, CDec(s(pos).Value))
        Press(XK_KP_Multiply)   ' 12000000 > MaxValue: left as it is
        Assert.Equal(120000D, CDec(s(pos).Value))
        f.Close()
    End Sub

    <Fact>
    Public Sub ItemHelpModeMakesAClickShowHelpInsteadOfActing()
        Dim btn As New JalnorexButton With {.Name = "btnRun", .Text = "実行"}
        Dim chk As New JalnorexCheckEditor With {.Name = "chkUse", .Text = "使用", .Left = 100}
        Dim grp As New JalnorexGroupBox With {.Name = "grpArea", .Left = 220, .Size = New Size(120, 80)}
        Dim d As New JalnorexDateTimeEditor5 With {.Top = 100}
        Dim f = NewForm(btn, chk, grp, d)
        Dim clicked As New List(Of String)
        For Each c As Control In {btn, chk, grp}
            ' Each handler captures its own copy of the name, so any entry in clicked tells which
            ' control acted.
            Dim name = c.Name
            AddHandler c.Click, Sub() clicked.Add(name)
        Next
        ' Item help mode puts the help cursor on the controls. The click that follows shows help
        ' instead, ends the mode and restores the arrow cursor.
        HelpController.Instance.SetItemHelpMode(f)
        Assert.Same(Cursors.Help, btn.Cursor)
        btn.PerformClick()
        Application.DoEvents()
        Assert.False(HelpController.Instance.IsItemHelp)
        Assert.Same(Cursors.Arrow, btn.Cursor)
        ' The help window is the form's only owned form. btnRun has no help, so it shows the
        ' no-help text.
        Dim help = f.OwnedForms.Single()
        Assert.Equal("この項目のヘルプはありません。", help.Controls("txtHelp").Text)
        For Each c As Control In {btn, chk, grp}   ' a real click: the mode lasts until the click is over, so nothing acts
            ' The mode is set again before each click, since one click ends it.
            HelpController.Instance.SetItemHelpMode(f)
            MouseClick(c)
            Assert.False(HelpController.Instance.IsItemHelp)
        Next
        Assert.Empty(clicked)
        ' The check box was clicked only for help, so it stays unchecked.
        Assert.False(chk.Checked)
        Assert.All({d, d.cmbYear, d.cmbMonth, d.cmbDay}, Sub(c) Assert.NotSame(Cursors.Help, c.Cursor))   ' the date editor's combos too
        f.Close()
    End Sub

End Class
