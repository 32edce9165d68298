''' <summary>
''' コンボ拡張コントロール (エラー表示・項目ヘルプ)
''' </summary>
Public Class JalnorexComboEditor
    Inherits GrapeCity.Win.Input.Combo
    Implements IJalnorexErrorControl, IJalnorexHelpControl

    ''' <summary>
    ''' Light red background applied by SetError. The colour before the error is kept in
    ''' m_HoldBackColor.
    ''' </summary>
    Private Shared ReadOnly ErrorBackColor As Color = Color.FromArgb(255, 192, 192)

    Private m_IsError As Boolean
    ''' <summary>
    ''' Valid only while m_IsError is True; ClearError restores it.
    ''' </summary>
    Private m_HoldBackColor As Color
    ''' <summary>
    ''' When set, item help is shown for this control instead of for the combo. When Nothing,
    ''' OnMouseDown falls back to the combo itself.
    ''' </summary>
    Private m_HelpControl As Control
    ''' <summary>
    ''' Cursor to restore after help mode. Nothing means the cursor was inherited from the parent.
    ''' </summary>
    Private holdCursor As Cursor

    ''' <summary>左ボタンの押下でリストを開くか</summary>
    <System.ComponentModel.Category("Jalnorex"), System.ComponentModel.DefaultValue(False)>
    Public Property MenuLeftEnabled As Boolean
    ''' <summary>中ボタンの押下でリストを開くか</summary>
    <System.ComponentModel.Category("Jalnorex"), System.ComponentModel.DefaultValue(False)>
    Public Property MenuCenterEnabled As Boolean
    ''' <summary>右ボタンの押下でリストを開くか</summary>
    <System.ComponentModel.Category("Jalnorex"), System.ComponentModel.DefaultValue(False)>
    Public Property MenuRightEnabled As Boolean

    Protected Overrides Sub OnMouseDown(ByVal e As MouseEventArgs)
        ' In item help mode a click only shows help and skips base handling, so no MouseDown event
        ' fires and no list opens.
        If HelpController.Instance.IsItemHelp Then
            HelpController.Instance.ShowItemHelp(If(m_HelpControl, Me))
            Exit Sub
        End If
        MyBase.OnMouseDown(e)
        ' Any button whose flag is on opens the list after base processing. For example, a right
        ' click with MenuRightEnabled True sets DroppedDown.
        If (e.Button = MouseButtons.Left And Me.MenuLeftEnabled) Or (e.Button = MouseButtons.Middle And Me.MenuCenterEnabled) Or
           (e.Button = MouseButtons.Right And Me.MenuRightEnabled) Then
            Me.DroppedDown = True
        End If
    End Sub

#Region "IJalnorexErrorControl"
    Public ReadOnly Property IsError() As Boolean Implements IJalnorexErrorControl.IsError
        Get
            Return m_IsError
        End Get
    End Property

    Public Sub SetError() Implements IJalnorexErrorControl.SetError
        ' The parameterless form marks the error with an empty tip caption and text.
        Me.SetError("", "")
    End Sub

    ''' <summary>エラー色にし、ShowTip で出す見出しと文を設定する</summary>
    Public Sub SetError(ByVal ErrorCaption As String, ByVal ErrorText As String) Implements IJalnorexErrorControl.SetError
        ' The colour is captured only on entering the error state. Repeated SetError calls then
        ' never store the error colour as the colour to restore.
        If Not m_IsError Then m_HoldBackColor = Me.BackColor
        m_IsError = True
        Me.BackColor = ErrorBackColor
        Me.TipInfo.Title = ErrorCaption
        Me.TipInfo.Text = ErrorText
        Me.TipInfo.Icon = GrapeCity.Win.Input.IconType.Error
    End Sub

    Public Sub ClearError() Implements IJalnorexErrorControl.ClearError
        ' Returns early when there is no error, so an unset m_HoldBackColor is never applied.
        If Not m_IsError Then Return
        m_IsError = False
        Me.BackColor = m_HoldBackColor
        Me.TipInfo.Title = ""
        Me.TipInfo.Text = ""
    End Sub
#End Region

#Region "IJalnorexHelpControl"
    Public Sub SetHelpControl(ByVal HelpControl As Control) Implements IJalnorexHelpControl.SetHelpControl
        m_HelpControl = HelpControl
    End Sub

    Public Function GetHelpControl() As Control Implements IJalnorexHelpControl.GetHelpControl
        Return m_HelpControl
    End Function

    Public Sub SetHelpCursor() Implements IJalnorexHelpControl.SetHelpCursor
        ' Acts only before item help turns on, and ClearHelpCursor only while it is still on.
        ' Callers therefore switch cursors on either side of the mode change.
        If HelpController.Instance.IsItemHelp Then Exit Sub
        ' 親から受け継いだカーソル (親が先にヘルプ用にしていることがある) は覚えず、解除で親のものに戻す
        Me.holdCursor = If(Me.Parent IsNot Nothing AndAlso Me.Cursor Is Me.Parent.Cursor, Nothing, Me.Cursor)
        Me.Cursor = Cursors.Help
    End Sub

    Public Sub ClearHelpCursor() Implements IJalnorexHelpControl.ClearHelpCursor
        If Not HelpController.Instance.IsItemHelp Then Exit Sub
        ' Nothing means the cursor was inherited, so ResetCursor lets the parent's current cursor
        ' show through again.
        If Me.holdCursor Is Nothing Then Me.ResetCursor() Else Me.Cursor = Me.holdCursor
    End Sub
#End Region

End Class

''' <summary>
''' ユーザーコントロール部品用のコンボ (項目ヘルプは親のユーザーコントロールのもの)
''' </summary>
Public Class JalnorexComboEditorForUserControl
    Inherits JalnorexComboEditor

    Protected Overrides Sub OnParentChanged(ByVal e As EventArgs)
        ' Each reparenting redirects item help to the new parent. When the combo is removed the
        ' parent is Nothing, so help falls back to the combo.
        Me.SetHelpControl(Me.Parent)
        MyBase.OnParentChanged(e)
    End Sub
End Class
