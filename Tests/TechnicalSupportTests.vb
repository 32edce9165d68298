Imports System.IO
Imports System.Windows.Forms
Imports Jalnorex.Pap05.Framework.UI
Imports TechnicalSupport.UI

''' <summary>002's technical Q sheet dialog as a program opens it: saved entries and the pages the print stand-in writes.</summary>
Public Class TechnicalSupportTests
    Implements IDisposable

    ''' <summary>
    ''' Each instance gets its own temporary root, and Dispose removes it recursively, printed pages
    ''' included.
    ''' </summary>
    Private ReadOnly AppData As String = Path.Combine(Path.GetTempPath(), "pap05-appdata-" & Guid.NewGuid().ToString("N"))
    ''' <summary>
    ''' Nothing creates this folder until a page is printed.
    ''' EmptyRequiredFieldIsMarkedAndNothingPrints relies on that to prove that no printing
    ''' happened.
    ''' </summary>
    Private ReadOnly PrintOut As String = Path.Combine(AppData, "printed")

    Public Sub New()
        ' The installed machine has the ePap folder under the application data (Mono's ApplicationData is XDG_CONFIG_HOME).
        Directory.CreateDirectory(Path.Combine(AppData, "JalnorexSoftware", "ePap"))
        Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", AppData)
        ' Page files appear under PrintOut, and the first test reads them back from there.
        Environment.SetEnvironmentVariable("COREPORTS_OUTPUT", PrintOut)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Directory.Delete(AppData, True)
    End Sub

    Private Shared Function Open(ByVal ex As Exception) As frmTechnicalSupport
        Dim f As New frmTechnicalSupport
        f.setException(ex)
        f.Show()
        ' DoEvents lets the form finish showing, saved entries restored, before the caller reads
        ' or fills its controls.
        Application.DoEvents()
        Return f
    End Function

    Private Shared Function Field(Of T As Control)(ByVal f As Form, ByVal name As String) As T
        ' DirectCast throws InvalidCastException when the control found is not a T.
        Return DirectCast(UIUtil.FindControl(f, name), T)
    End Function

    Private Shared Sub Fill(ByVal f As Form, ByVal tel As String)
        For Each n In {"txtName", "txtCode", "txtZimusyo", "txtFax", "mtxtQuestion"}
            ' Each field gets its own name plus a suffix, so every value is distinct. Tel is
            ' passed separately so a test can leave it empty.
            Field(Of Control)(f, n).Text = n & "値"
        Next
        Field(Of Control)(f, "txtTel").Text = tel
        ' Checking this box is what adds the error-log page to the printout.
        Field(Of JalnorexCheckEditor)(f, "chkErrorLog").Checked = True
    End Sub

    ''' <summary>Clicks OK and closes the message box it shows; returns the box's text.</summary>
    Private Shared Function ClickOK(ByVal f As Form) As String
        Dim shown As String = Nothing
        Dim t As New Timer With {.Interval = 100}
        ' PerformClick blocks while the modal message box is open. The timer keeps ticking inside
        ' that box's loop, reads its private msgbox_text by reflection and closes it, which lets
        ' PerformClick return.
        AddHandler t.Tick, Sub()
                               For Each box As Form In Application.OpenForms.Cast(Of Form).Where(Function(x) x.GetType().Name = "MessageBoxForm").ToList()
                                   shown = CStr(box.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(box))
                                   box.Close()
                               Next
                           End Sub
        t.Start()
        Field(Of Button)(f, "btnOK").PerformClick()
        ' Disposing stops further ticks, so the timer cannot close boxes opened later.
        t.Dispose()
        Return shown
    End Function

    <Fact>
    Public Sub OkSavesTheEntriesAndPrintsTheSheetAndTheErrorLogPages()
        ' This exception is what the second page, the error-log page, must name by type.
        Dim f = Open(New InvalidOperationException(New String("x"c, 400)))
        Fill(f, "03-1234")
        Assert.Equal("テクニカルQシートを印刷しました。", ClickOK(f))
        f.Close()
        Assert.Contains("<txtTel>03-1234</txtTel>", File.ReadAllText(Path.Combine(AppData, "JalnorexSoftware", "ePap", "TechnicalSupport.xml")))
        ' Sorting by path fixes the page order. The asserts expect the sheet form first and the
        ' log form second.
        Dim pages = Directory.GetFiles(PrintOut).OrderBy(Function(p) p).Select(Function(p) File.ReadAllText(p)).ToList()
        Assert.Equal(2, pages.Count)
        Assert.Contains("Form: CORTEQST", pages(0))
        Assert.Contains("Text Tel [A,B]: 03-1234", pages(0))
        Assert.Contains("Visible CircleTempLogFile [A,B]: True", pages(0))
        Assert.Contains("Form: CORTELOG", pages(1))
        Assert.Contains("InvalidOperationException", pages(1))
    End Sub

    <Fact>
    Public Sub EmptyRequiredFieldIsMarkedAndNothingPrints()
        Dim f = Open(New Exception("e"))
        Fill(f, "")
        Assert.Equal("未入力の項目があります。", ClickOK(f))
        ' The empty Tel field is the one marked with IsError.
        Assert.True(Field(Of JalnorexTextEditor)(f, "txtTel").IsError)
        f.Close()
        Assert.False(Directory.Exists(PrintOut))
    End Sub

    <Fact>
    Public Sub ReopeningRestoresTheSavedEntries()
        Dim f = Open(New Exception("e"))
        Fill(f, "03-9999")
        Field(Of JalnorexCheckEditor)(f, "chkKyuyo").Checked = True
        ClickOK(f)
        f.Close()
        f = Open(New Exception("e"))
        Assert.Equal("03-9999", Field(Of Control)(f, "txtTel").Text)
        Assert.True(Field(Of JalnorexCheckEditor)(f, "chkKyuyo").Checked)
        ' The question is not restored, unlike Tel and the check box.
        Assert.Equal("", Field(Of Control)(f, "mtxtQuestion").Text)
        f.Close()
    End Sub

End Class
