Imports Jalnorex.Pap05.Framework.Library

''' <summary>
''' 画面共通処理
''' </summary>
Public Class UIUtil

    ''' <summary>エラーメッセージを表示する (writeLog なら Pap05.log にも書く)</summary>
    Public Shared Function ShowErrorMessage(ByVal message As String, ByVal buttons As MessageBoxButtons, ByVal icon As MessageBoxIcon, ByVal writeLog As Boolean) As DialogResult
        ' The message is logged at Warning level only when writeLog is True; the dialog is shown
        ' either way.
        If writeLog Then Logger.Instance.WriteLine(LogLevel.Warning, message)
        Return MessageBox.Show(message, "エラー", buttons, icon)
    End Function

    ''' <summary>例外つきのエラーメッセージを表示する (writeLog なら例外も Pap05.log に書く)</summary>
    Public Shared Function ShowErrorMessage(ByVal message As String, ByVal ex As Exception, ByVal buttons As MessageBoxButtons, ByVal icon As MessageBoxIcon, ByVal writeLog As Boolean) As DialogResult
        ' The log gets ex.ToString(), with type, message and stack trace, while the user sees only
        ' ex.Message on a new line after the text; ex must not be Nothing, because both lines read
        ' it.
        If writeLog Then Logger.Instance.WriteLine(LogLevel.Warning, message & vbCrLf & ex.ToString())
        Return MessageBox.Show(message & vbCrLf & ex.Message, "エラー", buttons, icon)
    End Function

    ''' <summary>案内メッセージを表示する (writeLog なら Pap05.log にも書く)</summary>
    Public Shared Function ShowInfomationMessage(ByVal message As String, ByVal buttons As MessageBoxButtons, ByVal icon As MessageBoxIcon, Optional ByVal writeLog As Boolean = False) As DialogResult
        ' Here writeLog is optional and defaults to False, unlike the error overloads, where it
        ' must be passed; logging uses Info level.
        If writeLog Then Logger.Instance.WriteLine(LogLevel.Info, message)
        Return MessageBox.Show(message, "確認", buttons, icon)
    End Function

    ''' <summary>名前でコントロールを探す (子孫も含む。無ければ Nothing)</summary>
    Public Shared Function FindControl(ByVal parent As Control, ByVal name As String) As Control
        ' Passing True makes Controls.Find search all descendants, not just direct children; when
        ' several controls share the name, the first one found is returned.
        Dim found As Control() = parent.Controls.Find(name, True)
        Return If(found.Length = 0, Nothing, found(0))
    End Function

    ''' <summary>サブシステムの表示設定 (前年度切替、タスクバーのグループ化、色、記号)</summary>
    Public Class SubSystemControlData
        ''' <summary>
        ''' Each flag is True only when its registry value is exactly 1; GetSubSystemControlData
        ''' fills every field.
        ''' </summary>
        Public UseMenuZennen As Boolean
        Public UseTaskBerGroup As Boolean
        ''' <summary>
        ''' Color and symbol stay as the raw registry strings and are not parsed.
        ''' </summary>
        Public SubSystemColor As String
        Public SubSystemSymbol As String
    End Class

    ''' <summary>サブシステム・バージョンの表示設定 (レジストリ SubSystemControl\&lt;ID&gt;\&lt;バージョン&gt;)。無ければ Nothing</summary>
    Public Shared Function GetSubSystemControlData(ByVal subSystemID As String, ByVal subSystemVersion As Integer) As SubSystemControlData
        ' Example: ID "Fwk" and version 2 give the key SubSystemControl\Fwk\2, with the Integer
        ' joined as its decimal text.
        Dim key As String = "SubSystemControl\" & subSystemID & "\" & subSystemVersion
        ' SubSystemSymbol marks whether the setting exists: without it the method returns Nothing,
        ' even if the other values are present.
        If RegUtil.GetSettingString("SubSystemSymbol", key) Is Nothing Then Return Nothing
        ' Any value other than 1, including whatever GetSettingInteger returns for a missing
        ' entry, makes the flag False.
        Return New SubSystemControlData With {.UseMenuZennen = RegUtil.GetSettingInteger("UseMenuZennen", key) = 1, .UseTaskBerGroup = RegUtil.GetSettingInteger("UseTaskBerGroup", key) = 1,
            .SubSystemColor = RegUtil.GetSettingString("SubSystemColor", key), .SubSystemSymbol = RegUtil.GetSettingString("SubSystemSymbol", key)}
    End Function

    ''' <summary>タスクバーのグループ (アイコンファイル taskBarID) をフォームに付ける: そのアイコンをフォームのアイコンにする</summary>
    Public Shared Sub SetTaskBarID(ByVal form As Form, ByVal userContext As Data.UserContextData, ByVal taskBarID As String)
        ' taskBarID is used as an icon file path and userContext is not read; the Icon constructor
        ' throws if the file is missing or is not a valid icon.
        form.Icon = New Icon(taskBarID)
    End Sub

    ''' <summary>画像を PNG 形式のアイコンファイル (.ico) に保存する</summary>
    Public Shared Sub ConvertPngToIco(ByVal image As Bitmap, ByVal path As String)
        ' The PNG is encoded into memory first because the directory entry needs its byte length
        ' before the image bytes are written; File.Create overwrites any existing file.
        Using png As New IO.MemoryStream, w As New IO.BinaryWriter(IO.File.Create(path))
            image.Save(png, Imaging.ImageFormat.Png)
            ' ICO header: reserved 0, type 1 (icon), and an image count of 1.
            w.Write(CShort(0)) : w.Write(CShort(1)) : w.Write(CShort(1))
            ' In ICO a width or height byte of 0 means 256, so 48 stays 48 while 256 or 512 is
            ' written as 0; the final 16-bit zero covers the color count and reserved bytes.
            w.Write(CByte(If(image.Width >= 256, 0, image.Width))) : w.Write(CByte(If(image.Height >= 256, 0, image.Height))) : w.Write(CShort(0))
            ' Planes 1, 32 bits per pixel, the PNG byte length, then offset 22 (6-byte header plus
            ' 16-byte entry), where the PNG data begins.
            w.Write(CShort(1)) : w.Write(CShort(32)) : w.Write(CInt(png.Length)) : w.Write(CInt(22))
            w.Write(png.ToArray())
        End Using
    End Sub

    ''' <summary>
    ''' 文言を指定したボタンのメッセージ。ボタンは引数の順に左から並び、右端が Button1 (文言の無いボタンは出さない)。閉じただけなら None
    ''' </summary>
    Public Shared Function ShowCustomButtonMessage2(ByVal userContext As Data.UserContextData, ByVal title As String, ByVal message As String, ByVal icon As MessageBoxIcon,
            Optional ByVal button7Text As String = Nothing, Optional ByVal button6Text As String = Nothing, Optional ByVal button5Text As String = Nothing,
            Optional ByVal button4Text As String = Nothing, Optional ByVal button3Text As String = Nothing, Optional ByVal button2Text As String = Nothing,
            Optional ByVal button1Text As String = Nothing) As Data.MessageDialogResult2
        ' result stays None unless a button click sets it, so closing the dialog with the title
        ' bar's X returns None.
        Dim result As Data.MessageDialogResult2 = Data.MessageDialogResult2.None
        Using dlg As New Form With {.Text = title, .FormBorderStyle = FormBorderStyle.FixedDialog, .MinimizeBox = False, .MaximizeBox = False,
                                    .StartPosition = FormStartPosition.CenterScreen, .AutoSize = True, .AutoSizeMode = AutoSizeMode.GrowAndShrink}
            Dim body As New FlowLayoutPanel With {.FlowDirection = FlowDirection.TopDown, .AutoSize = True, .Padding = New Padding(12)}
            Dim buttons As New FlowLayoutPanel With {.AutoSize = True}
            ' Error, Stop, Warning and Information share values with Hand and
            ' Exclamation/Asterisk, so they get icons too; None or any other value shows no
            ' picture.
            Dim sysIcon As Icon = If(icon = MessageBoxIcon.Question, SystemIcons.Question, If(icon = MessageBoxIcon.Hand, SystemIcons.Hand, If(icon = MessageBoxIcon.Exclamation, SystemIcons.Exclamation, If(icon = MessageBoxIcon.Asterisk, SystemIcons.Asterisk, Nothing))))
            If sysIcon IsNot Nothing Then body.Controls.Add(New PictureBox With {.Image = sysIcon.ToBitmap(), .SizeMode = PictureBoxSizeMode.AutoSize})
            body.Controls.Add(New Label With {.Text = message, .AutoSize = True})
            ' button7Text comes first, so the left-to-right flow panel places button1 at the right
            ' end.
            Dim texts() As String = {button7Text, button6Text, button5Text, button4Text, button3Text, button2Text, button1Text}
            For i As Integer = 0 To texts.Length - 1
                If String.IsNullOrEmpty(texts(i)) Then Continue For
                ' Tag holds texts.Length - i, so index 0 (button7Text) gives 7 and index 6
                ' (button1Text) gives 1; a button keeps its number even when others are skipped.
                Dim b As New Button With {.Text = texts(i), .AutoSize = True, .Tag = CType(texts.Length - i, Data.MessageDialogResult2)}
                AddHandler b.Click, Sub(sender As Object, e As EventArgs)
                                        ' The lambda captures result and dlg; Close ends
                                        ' ShowDialog, and the captured value is returned after
                                        ' Using disposes the form.
                                        result = CType(CType(sender, Button).Tag, Data.MessageDialogResult2)
                                        dlg.Close()
                                    End Sub
                buttons.Controls.Add(b)
            Next
            body.Controls.Add(buttons)
            dlg.Controls.Add(body)
            dlg.ShowDialog()
        End Using
        Return result
    End Function

End Class
