' The form gathers a support request (contact details, a machine description, checkboxes for the
' areas involved, and a question) and, when the fax option is chosen, prints it as a support sheet
' through the report engine. On load it refills the fields from a per-user XML file that the
' previous print saved. If there is no such file, it fills the ten model boxes from WMI and
' printer data instead. OK validates the required fields, builds a one-row DataSet whose columns
' are named after the controls, fills it by walking the control tree, saves it to that same file
' and passes it to the support-sheet control. If the error-log box is checked, the exception
' passed to setException is also printed as extra pages, and one OutputEnd call closes every
' report.
Imports Jalnorex.Pap05.Framework.UI
Imports Jalnorex.Pap05.Framework.UI.UIUtil
Imports Jalnorex.Pap05.Framework.Data
Imports Jalnorex.Pap05.Framework.Report.Engine
Imports Jalnorex.Pap05.Framework.Library.Files
Imports Jalnorex.Pap05.Framework.Library.LogWriter
Imports Jalnorex.Pap05.Framework.Library.Win32.Kernel32
Imports Jalnorex.Pap05.Framework.Library.Win32.User32
Imports Jalnorex.Pap05.Framework.Library.Strings
Imports Jalnorex.Pap05.Framework.Library.Utility
Imports Jalnorex.Pap05.Framework.Library.Calculate
Imports System.Security.Permissions
Imports System.Drawing.Printing
Imports System.XML
Imports System.Management

Public Class frmTechnicalSupport


    '例外を格納
    Private myException As Exception

    Public Sub New()

        MyBase.New()

        'この呼び出しは Windows フォーム デザイナで必要です。
        InitializeComponent()

        'InitializeComponent() 呼び出しの後で初期化を追加します。

    End Sub
    ''' <summary>
    ''' Must be called before the user prints with the error-log box checked, because the OK handler
    ''' reads myException.ToString; a failure there ends in the print error message.
    ''' </summary>
    Public Sub setException(ByVal ex As Exception)
        myException = ex
    End Sub

    Private Sub frmTechnicalSupport_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The OK handler writes to this same path, so each successful save feeds the next load of
        ' the form.
        Dim XMLfile As String = System.Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "\JalnorexSoftware\ePap\TechnicalSupport.xml"
        If System.IO.File.Exists(XMLfile) Then
            'XMLがあったとき
            Dim InputData As New DataSet
            InputData.ReadXml(XMLfile)
            ' Only the first row is read; the OK handler writes exactly one row.
            Dim row As DataRow = InputData.Tables("InputDatas").Rows(0)

            ' Each field is looked up by column name, and those names equal the control Names
            ' because the save builds its columns from them. A file lacking any column read here
            ' without a check makes the load throw.
            txtName.Text = row("txtName")
            txtCode.Text = row("txtCode")
            txtZimusyo.Text = row("txtZimusyo")
            txtZipCode.Text = row("txtZipCode")
            txtZyusyo1.Text = row("txtZyusyo1")
            txtZyusyo2.Text = row("txtZyusyo2")
            txtTel.Text = row("txtTel")
            txtFax.Text = row("txtFax")
            txteMail.Text = row("txteMail")
            txtModel1.Text = row("txtModel1")
            txtModel2.Text = row("txtModel2")
            txtModel3.Text = row("txtModel3")
            txtModel4.Text = row("txtModel4")
            txtModel5.Text = row("txtModel5")
            txtModel6.Text = row("txtModel6")
            txtModel7.Text = row("txtModel7")
            txtModel8.Text = row("txtModel8")
            txtModel9.Text = row("txtModel9")
            txtModel10.Text = row("txtModel10")
            chkZaimu.Checked = row("chkZaimu")
            chkGenka.Checked = row("chkGenka")
            chkKanjo.Checked = row("chkKanjo")
            chkJigyo.Checked = row("chkJigyo")
            chkHaito.Checked = row("chkHaito")
            chkHojinChiho.Checked = row("chkHojinChiho")
            chkSyohi.Checked = row("chkSyohi")
            chkNenmatu.Checked = row("chkNenmatu")
            chkShiharai.Checked = row("chkShiharai")
            chkKyuyo.Checked = row("chkKyuyo")
            chkKakute.Checked = row("chkKakute")
            chkKojin.Checked = row("chkKojin")
            ' Only this column is tested for presence, so a file written without it still loads
            ' and the box keeps its designer value.
            If InputData.Tables("InputDatas").Columns.Contains("chkSozoku") Then
                chkSozoku.Checked = row("chkSozoku")
            End If
            chkMachine.Checked = row("chkMachine")
            chkSOthers.Checked = row("chkSOthers")
            txtSOthers.Text = row("txtSOthers")
            opteMail.Checked = row("opteMail")
            optFax.Checked = row("optFax")

            row = Nothing
        Else
            ' With no saved file, the model boxes still start filled, from WMI and the printer
            ' settings.
            SetMachineInfo()
        End If
    End Sub

    ''' <summary>
    ''' Every required-field test runs before the single exit, so all empty fields are marked at
    ''' once rather than only the first.
    ''' </summary>
    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        'ケツのチェック、いろいろ
        Dim blError As Boolean = False
        If txtName.Text = "" Then
            txtName.SetError()
            blError = True
        End If
        If txtCode.Text = "" Then
            txtCode.SetError()
            blError = True
        End If
        If txtZimusyo.Text = "" Then
            txtZimusyo.SetError()
            blError = True
        End If
        If txtTel.Text = "" Then
            txtTel.SetError()
            blError = True
        End If
        If txtFax.Text = "" Then
            txtFax.SetError()
            blError = True
        End If
        If mtxtQuestion.Text = "" Then
            mtxtQuestion.SetError()
            blError = True
        End If
        ' Name, code, office, phone, fax and question are required; the address, e-mail and model
        ' boxes may stay empty.
        If blError Then
            ShowInfomationMessage("未入力の項目があります。", MessageBoxButtons.OK, MessageBoxIcon.Information, False)
            Exit Sub
        End If

        ' Building the data, saving the XML file and printing all happen only when the fax option
        ' is checked.
        If optFax.Checked Then
            Try


                ' These fixed context values feed the engine's subsystem fields and both report
                ' user controls below.
                Dim myContext As New Jalnorex.Pap05.Framework.Data.UserContextData
                myContext.JimushoID = "Jalnorex00"
                myContext.SubSystemID = "Fwk"
                myContext.SubSystemVersion = 0

                ReportCommonInfo.Instance.PrintSyurui = PrintSyurui.justprint
                ReportCommonInfo.Instance.Color = PrinterLocalSettings.Instance.GetPrintSetting("").Color
                ReportCommonInfo.Instance.PrintSetting = PrinterLocalSettings.Instance.GetPrintSetting("").Clone
                ' One engine instance is shared by the support-sheet call and every error-log
                ' page, and it is closed once by OutputEnd after all of them.
                Dim coReports As New EngineCOReports( _
                     OutputSyurui.print, _
                     False, _
                     False, _
                     "", _
                     "テクニカルサポート", _
                     False)
                coReports.SubSystemID = myContext.SubSystemID
                coReports.SubSystemVersion = myContext.SubSystemVersion
                coReports.IsSystem = True

                coReports.IsTrial = False

                'インプットデータ整理
                Dim table As New DataSet

                ' Column names are taken from the controls' Name so AllControl can match each
                ' control to its column. Boolean columns hold check and radio states; String
                ' columns hold text.
                table.Tables.Add("InputDatas")
                table.Tables("InputDatas").Columns.Add(txtName.Name, GetType(String))
                table.Tables("InputDatas").Columns.Add(txtCode.Name, GetType(String))
                table.Tables("InputDatas").Columns.Add(txtZimusyo.Name, GetType(String))
                table.Tables("InputDatas").Columns.Add(txtZipCode.Name, GetType(String))
                table.Tables("InputDatas").Columns.Add(txtZyusyo1.Name, GetType(String))
                table.Tables("InputDatas").Columns.Add(txtZyusyo2.Name, GetType(String))
                table.Tables("InputDatas").Columns.Add(txtTel.Name, GetType(String))
                table.Tables("InputDatas").Columns.Add(txtFax.Name, GetType(String))
                table.Tables("InputDatas").Columns.Add(txteMail.Name, GetType(String))
                table.Tables("InputDatas").Columns.Add(txtModel1.Name, GetType(String))
                table.Tables("InputDatas").Columns.Add(txtModel2.Name, GetType(String))
                table.Tables("InputDatas").Columns.Add(txtModel3.Name, GetType(String))
                table.Tables("InputDatas").Columns.Add(txtModel4.Name, GetType(String))
                table.Tables("InputDatas").Columns.Add(txtModel5.Name, GetType(String))
                table.Tables("InputDatas").Columns.Add(txtModel6.Name, GetType(String))
                table.Tables("InputDatas").Columns.Add(txtModel7.Name, GetType(String))
                table.Tables("InputDatas").Columns.Add(txtModel8.Name, GetType(String))
                table.Tables("InputDatas").Columns.Add(txtModel9.Name, GetType(String))
                table.Tables("InputDatas").Columns.Add(txtModel10.Name, GetType(String))
                table.Tables("InputDatas").Columns.Add(chkZaimu.Name, GetType(Boolean))
                table.Tables("InputDatas").Columns.Add(chkGenka.Name, GetType(Boolean))
                table.Tables("InputDatas").Columns.Add(chkKanjo.Name, GetType(Boolean))
                table.Tables("InputDatas").Columns.Add(chkJigyo.Name, GetType(Boolean))
                table.Tables("InputDatas").Columns.Add(chkHaito.Name, GetType(Boolean))
                table.Tables("InputDatas").Columns.Add(chkHojinChiho.Name, GetType(Boolean))
                table.Tables("InputDatas").Columns.Add(chkSyohi.Name, GetType(Boolean))
                table.Tables("InputDatas").Columns.Add(chkNenmatu.Name, GetType(Boolean))
                table.Tables("InputDatas").Columns.Add(chkShiharai.Name, GetType(Boolean))
                table.Tables("InputDatas").Columns.Add(chkKyuyo.Name, GetType(Boolean))
                table.Tables("InputDatas").Columns.Add(chkKakute.Name, GetType(Boolean))
                table.Tables("InputDatas").Columns.Add(chkKojin.Name, GetType(Boolean))
                table.Tables("InputDatas").Columns.Add(chkSozoku.Name, GetType(Boolean))
                table.Tables("InputDatas").Columns.Add(chkMachine.Name, GetType(Boolean))
                table.Tables("InputDatas").Columns.Add(chkSOthers.Name, GetType(Boolean))
                table.Tables("InputDatas").Columns.Add(txtSOthers.Name, GetType(String))
                table.Tables("InputDatas").Columns.Add(chkDispCopy.Name, GetType(Boolean))
                table.Tables("InputDatas").Columns.Add(chkLedger.Name, GetType(Boolean))
                table.Tables("InputDatas").Columns.Add(chkErrorLog.Name, GetType(Boolean))
                table.Tables("InputDatas").Columns.Add(chkQOthers.Name, GetType(Boolean))
                table.Tables("InputDatas").Columns.Add(txtQOthers.Name, GetType(String))
                table.Tables("InputDatas").Columns.Add(mtxtQuestion.Name, GetType(String))
                table.Tables("InputDatas").Columns.Add(txtPrgName.Name, GetType(String))
                table.Tables("InputDatas").Columns.Add(txtRivision.Name, GetType(String))
                table.Tables("InputDatas").Columns.Add(opteMail.Name, GetType(Boolean))
                table.Tables("InputDatas").Columns.Add(optFax.Name, GetType(Boolean))
                ' AllControl fills and returns this same row, which is added to the table only
                ' after it is fully populated.
                Dim row As DataRow = table.Tables("InputDatas").NewRow
                ' Every JalnorexCheckEditor, JalnorexRadioButton, JalnorexTextEditor and
                ' JalnorexMultiLineTextBox on the form needs a column above whose name is the
                ' control's Name. Adding such a control without its column makes row.Item throw.
                row = AllControl(Me.Controls, row)
                table.Tables("InputDatas").Rows.Add(row)
                ' The file is written before any printing, so the entered data is kept even when a
                ' later print step throws.
                table.WriteXml(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "\JalnorexSoftware\ePap\TechnicalSupport.xml")

                ' The whole DataSet travels in Data; the support-sheet control receives it
                ' together with the shared engine.
                Dim info As New OutputInfoItem
                info.ClassName = "TechnicalSupportEdit"
                info.Copies = 1
                info.ReportSyurui = ReportSyurui.Report
                info.Data = table

                'UserControl生成
                Dim TechSupportUserControl As New TechnicalSupport.UI.TechnicalSupportEdit
                TechSupportUserControl.UserContext = myContext
                'ユーザーコントロールへ移譲
                TechSupportUserControl.OutputEdit(coReports, info)

                ' Error-log pages are added only when the box is checked, and they use the same
                ' engine as the support sheet.
                If chkErrorLog.Checked Then
                    'error table
                    Dim Errortable As New DataSet

                    Errortable.Tables.Add("ErrorData")
                    Errortable.Tables("ErrorData").Columns.Add("ErrorLog", GetType(String))
                    Errortable.Tables("ErrorData").Columns.Add("Zimusyo", GetType(String))
                    Dim Errorrow As DataRow = Errortable.Tables("ErrorData").NewRow
                    ' A single row is added once and overwritten for every page; the Copy below
                    ' gives each page its own snapshot, so later pages do not change earlier ones.
                    Errortable.Tables("ErrorData").Rows.Add(Errorrow)

                    'Errorテーブルに98バイト毎にセット
                    'MidB2の位置

                    Dim EStr As String = myException.ToString
                    Dim result As New Jalnorex.Pap05.Framework.Library.Strings.MidB2Result
                    Dim PrintStr As String
                    Dim lineNo As Integer
                    ' Chunks are cut starting at position 1. MidB2 reports -1 in NextByte once the
                    ' text is used up, and that value ends both loops. For example, text needing
                    ' 150 chunks prints pages of 67, 67 and 16 lines.
                    result.NextByte = 1

                    ' Each pass builds one error-log page of at most 67 chunks (lineNo runs from 1 to
                    ' 67), joined with line breaks, and hands it to ErrorLogEdit. A long exception
                    ' text yields several pages.
                    Do


                        PrintStr = ""
                        lineNo = 1

                        Do
                            ' The -1 test comes before the call, so MidB2 is never called with the
                            ' end marker as a start position.
                            If result.NextByte = -1 Then
                                Exit Do
                            End If
                            ' Each call cuts the next piece of length 98, as MidB2 measures it,
                            ' and returns the position to continue from.
                            result = MidB2(EStr, result.NextByte, 98)
                            PrintStr &= result.Value & vbCrLf
                            lineNo += 1
                        Loop While lineNo <= 67

                        ' The row gets the page text plus the office name from the form, for every
                        ' page.
                        Errorrow("ErrorLog") = PrintStr
                        '事務所名インプット
                        Errorrow("Zimusyo") = txtZimusyo.Text

                        'ErrorInfoに印刷情報を入れる
                        Dim ErrorInfo As New Jalnorex.Pap05.Framework.Report.Engine.OutputInfoItem
                        ErrorInfo.ClassName = "ErrorLogEdit"
                        ErrorInfo.Copies = 1
                        ErrorInfo.ReportSyurui = Jalnorex.Pap05.Framework.Report.Engine.ReportSyurui.Report
                        ' DataSet.Copy copies both structure and data, so the page handed over is
                        ' unaffected when the row is rewritten for the next page.
                        ErrorInfo.Data = Errortable.Copy()

                        'UserControl生成
                        Dim ErrorLogUserControl As New TechnicalSupport.UI.ErrorLogEdit
                        ErrorLogUserControl.UserContext = myContext
                        'ユーザーコントロールへ移譲
                        ErrorLogUserControl.OutputEdit(coReports, ErrorInfo)


                    Loop While result.NextByte <> -1
                End If
                ' Called once, after the support sheet and any error-log pages have been given to
                ' the engine.
                coReports.OutputEnd()
                ShowInfomationMessage("テクニカルQシートを印刷しました。", MessageBoxButtons.OK, MessageBoxIcon.Information, False)
            Catch ex As Exception
                ShowInfomationMessage("テクニカルQシートを印刷中にエラーが発生しました。", MessageBoxButtons.OK, MessageBoxIcon.Information, False)
            End Try
        End If
    End Sub
    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' 全てのコントロールを探す
    ''' </summary>
    Private Function AllControl(ByVal myControl As System.Windows.Forms.Control.ControlCollection, ByVal row As DataRow) As DataRow
        ' Walks the controls in depth-first order and writes each supported control's value into
        ' the column of the same name. It descends only into group boxes, panels and forms, so
        ' controls inside other containers are not visited.
        For Each target As Control In myControl
            '子要素を取得
            If TypeOf target Is JalnorexCheckEditor Then
                row.Item(target.Name) = DirectCast(target, JalnorexCheckEditor).Checked
            ElseIf TypeOf target Is JalnorexRadioButton Then
                row.Item(target.Name) = DirectCast(target, JalnorexRadioButton).Checked
            ElseIf TypeOf target Is JalnorexTextEditor Then
                row.Item(target.Name) = DirectCast(target, JalnorexTextEditor).Text
            ElseIf TypeOf target Is JalnorexMultiLineTextBox Then
                row.Item(target.Name) = DirectCast(target, JalnorexMultiLineTextBox).Text
            End If
            '子要素があれば再帰的に実施
            If TypeOf target Is JalnorexGroupBox OrElse _
               TypeOf target Is JalnorexPanel OrElse _
                TypeOf target Is Form OrElse _
                TypeOf target Is FormBase Then
                ' The recursive result is ignored because the same row object is filled in place.
                AllControl(target.Controls, row)
            End If
        Next
        Return row
    End Function
    ''' <summary>
    ''' マシン情報詰め
    ''' </summary>
    Private Sub SetMachineInfo()
        ' The machine text is split by StringDivide, and ten elements are read, one per model box.
        Dim Machine() As String = StringDivide(GetMachineList(), 10, 50)
        txtModel1.Text = Machine(0)
        txtModel2.Text = Machine(1)
        txtModel3.Text = Machine(2)
        txtModel4.Text = Machine(3)
        txtModel5.Text = Machine(4)
        txtModel6.Text = Machine(5)
        txtModel7.Text = Machine(6)
        txtModel8.Text = Machine(7)
        txtModel9.Text = Machine(8)
        txtModel10.Text = Machine(9)
    End Sub

    ''' <summary>
    ''' Lets the user replace whatever the model boxes hold, saved data included, with freshly
    ''' gathered machine information.
    ''' </summary>
    Private Sub ｌlbGetModel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ｌlbGetModel.Click
        SetMachineInfo()
    End Sub

    ''' <summary>
    ''' Typing in the question clears the mark that a failed OK set on it.
    ''' </summary>
    Private Sub mtxtQuestion_TextChanging(ByVal sender As System.Object, ByVal e As GrapeCity.Win.Input.TextChangingEventArgs) Handles mtxtQuestion.TextChanging
        mtxtQuestion.ClearError()
    End Sub

#Region "マシン情報"
    ''' <summary>
    ''' WMI(Windows Management Instrumentation)を使用して、
    ''' マシン情報を取得する
    ''' </summary>
    Private Function GetMachineList() As String
        ' Builds multi-line text with the OS name, its version, service pack and build, the memory
        ' size, and the system maker and model. A printer line is added last.
        Dim InfoStr As String = ""
        Dim queryObj As Management.ManagementObject
        Dim moc1 As Management.ManagementObjectCollection

        ' A WMI failure is swallowed, so the text may be partial or empty, but the printer line is
        ' still appended afterwards.
        Try

            Dim os As Management.ManagementClass = _
                New Management.ManagementClass("Win32_OperatingSystem")
            moc1 = os.GetInstances()

            'マシン情報
            For Each queryObj In moc1
                ' The WMI Name property holds several parts separated by '|'; only the first part,
                ' the readable OS name, is kept.
                InfoStr &= String.Format("{0}{1}", queryObj.Item("Name").ToString.Split("|".ToCharArray)(0), vbCrLf)
                InfoStr &= String.Format("Version {0} {1} Build {2}{3}", queryObj.Item("Version"), queryObj.Item("CSDVersion"), queryObj.Item("BuildNumber"), vbCrLf)
                ' TotalVisibleMemorySize is in kilobytes, so dividing by 1024 gives megabytes. For
                ' example, 8388608 / 1024 = 8192, which the grouping format prints as "8,192MB
                ' RAM".
                InfoStr &= String.Format("{0:###,##}MB RAM{1}", (CDbl(queryObj.Item("TotalVisibleMemorySize").ToString) / 1024), vbCrLf)
            Next
            'お約束(リソース開放)
            moc1 = Nothing
            queryObj = Nothing
            'マシン情報
            Dim cs As Management.ManagementClass = New Management.ManagementClass("Win32_ComputerSystem")
            Dim moc2 As Management.ManagementObjectCollection = cs.GetInstances()
            For Each queryObj In moc2
                InfoStr &= "システム製造元: " & queryObj.Item("Manufacturer").ToString & vbCrLf
                InfoStr &= "システムモデル: " & queryObj.Item("Model").ToString & vbCrLf
            Next
        Catch
        End Try
        'お約束(リソース開放)
        If Not queryObj Is Nothing Then queryObj = Nothing
        If Not moc1 Is Nothing Then moc1 = Nothing

        ''プリンタの情報
        Dim pr As New PrintDocument
        ' The label is written only when a printer name exists, so an empty name adds nothing
        ' visible.
        If pr.PrinterSettings.PrinterName <> "" Then
            InfoStr &= "プリンタ: "
        End If
        ' Printer name of a new PrintDocument, which takes its settings from the system's default
        ' printer.
        InfoStr &= pr.PrinterSettings.PrinterName

        Return InfoStr
    End Function

    Private Sub lblPrinter_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub
#End Region

End Class
