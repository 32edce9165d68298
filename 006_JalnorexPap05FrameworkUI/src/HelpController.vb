Imports Jalnorex.Pap05.Framework.Data
Imports Jalnorex.Pap05.Framework.UI.ServiceGateway

''' <summary>
''' 画面ヘルプ・項目ヘルプの制御 (ヘルプ文は FwkHelpLogicGW.GetHelpContext から)
''' </summary>
Public Class HelpController

    Private Shared ReadOnly m_Instance As New HelpController
    ''' <summary>
    ''' One flag for the whole application, since the controller is a single shared instance.
    ''' </summary>
    Private m_IsItemHelp As Boolean
    ''' <summary>
    ''' The one help window, reused across calls and recreated after it is closed.
    ''' </summary>
    Private m_HelpForm As Form

    Public Shared ReadOnly Property Instance() As HelpController
        Get
            Return m_Instance
        End Get
    End Property

    ''' <summary>項目ヘルプモード中か</summary>
    Public ReadOnly Property IsItemHelp() As Boolean
        Get
            Return m_IsItemHelp
        End Get
    End Property

    ''' <summary>項目ヘルプモードにする (カーソルはモードに入る前に切り替える)</summary>
    Public Sub SetItemHelpMode(ByVal form As FormBase)
        ' Repeated calls do nothing, so the cursor is switched only once per mode.
        If m_IsItemHelp Then Return
        EachHelpControl(form, Sub(c) c.SetHelpCursor())
        m_IsItemHelp = True
    End Sub

    ''' <summary>項目ヘルプモードを解除する (カーソルはモードを出る前に戻す)</summary>
    Public Sub ClearItemHelpMode(ByVal form As FormBase)
        If Not m_IsItemHelp Then Return
        EachHelpControl(form, Sub(c) c.ClearHelpCursor())
        m_IsItemHelp = False
    End Sub

    ''' <summary>
    ''' コントロールの項目ヘルプを表示し、項目ヘルプモードを終える。マウスのボタンが押されたままなら、
    ''' そのクリックが終わる (ボタンが離されて処理される) までモードを続け、クリックでコントロールが動かないようにする
    ''' </summary>
    Public Sub ShowItemHelp(ByVal control As Control)
        Dim form As FormBase = TryCast(control.FindForm(), FormBase)
        If System.Windows.Forms.Control.MouseButtons = MouseButtons.None OrElse form Is Nothing Then
            ' This branch is also taken when the control is not on a FormBase; the flag is reset,
            ' but no help is shown because ShowHelp then returns.
            Me.ClearItemHelpMode(form)
        Else
            ' The filter is application-wide and removes itself on the first button-up message.
            Application.AddMessageFilter(New ClickEndFilter(form))
        End If
        Me.ShowHelp(form, control.Name)
    End Sub

    ''' <summary>ボタンが離されたら、その処理 (Click) の後で項目ヘルプモードを終える</summary>
    Private Class ClickEndFilter
        Implements IMessageFilter

        Private ReadOnly m_Form As FormBase

        Public Sub New(ByVal form As FormBase)
            m_Form = form
        End Sub

        Public Function PreFilterMessage(ByRef m As Message) As Boolean Implements IMessageFilter.PreFilterMessage
            ' WM_LBUTTONUP, WM_RBUTTONUP, WM_MBUTTONUP
            If m.Msg = &H202 OrElse m.Msg = &H205 OrElse m.Msg = &H208 Then
                Application.RemoveMessageFilter(Me)
                ' BeginInvoke posts the reset, so it runs after the current button-up message has
                ' been dispatched and its Click handled.
                m_Form.BeginInvoke(New MethodInvoker(Sub() HelpController.Instance.ClearItemHelpMode(m_Form)))
            End If
            ' False lets the message go on to its control unchanged.
            Return False
        End Function
    End Class

    ''' <summary>フォームのヘルプを表示する</summary>
    Public Sub ShowFormHelp(ByVal form As FormBase)
        Me.ShowHelp(form, Nothing)
    End Sub

    Private Sub ShowHelp(ByVal form As FormBase, ByVal controlID As String)
        If form Is Nothing Then Return
        ' A controlID of Nothing asks for the form-level help; otherwise the control's Name is the
        ' key, together with HelpID.
        Dim data As HelpData = New FwkHelpLogicGW().GetHelpContext(form.UserContext, form.HelpID, controlID)
        Dim text As String = If(data Is Nothing OrElse String.IsNullOrEmpty(data.HelpContext), "この項目のヘルプはありません。", data.HelpContext)

        ' ヘルプはモードレスの窓に出す (入力を止めない)
        If m_HelpForm Is Nothing OrElse m_HelpForm.IsDisposed Then
            m_HelpForm = New Form With {.Text = "ヘルプ", .Size = New Size(360, 200), .ShowInTaskbar = False,
                                        .FormBorderStyle = FormBorderStyle.SizableToolWindow, .StartPosition = FormStartPosition.CenterParent}
            m_HelpForm.Controls.Add(New TextBox With {.Name = "txtHelp", .Multiline = True, .ReadOnly = True, .Dock = DockStyle.Fill, .ScrollBars = ScrollBars.Vertical})
        End If
        ' Found by the Name given to the TextBox when the window was built.
        m_HelpForm.Controls("txtHelp").Text = text
        ' Show(form) runs only while the window is hidden, so the owner stays the form that showed
        ' this window instance; a visible window just gets new text.
        If Not m_HelpForm.Visible Then m_HelpForm.Show(form)
        m_HelpForm.BringToFront()
    End Sub

    Private Shared Sub EachHelpControl(ByVal parent As Control, ByVal action As Action(Of IJalnorexHelpControl))
        If parent Is Nothing Then Return
        For Each c As Control In parent.Controls
            If TypeOf c Is IJalnorexHelpControl Then action(DirectCast(c, IJalnorexHelpControl))
            ' Recurses into every child, including children of help controls, so nested user
            ' controls are covered.
            EachHelpControl(c, action)
        Next
    End Sub

End Class
