' Wraps an Infragistics color picker with focus highlighting, Enter-key navigation and the same
' item-help hooks as the check editor. Enter and Leave swap the Appearance colors for the focus
' colors and back, keeping the originals in protected fields. The AfterDropDown and AfterCloseUp
' handlers keep isDropDown current, and ProcessDialogKey reads it to decide whether Enter moves
' focus or goes to the open list. Item help follows the same path: the context menu enables its
' help item only on a FormBase, and in item-help mode mouse-down shows help and clicks are
' swallowed.
Imports System.Windows.Forms
Imports System.ComponentModel

''' <summary>
''' ColorPicker
''' </summary>
''' <remarks></remarks>
Public Class JalnorexColorPicker
	Inherits Infragistics.Win.UltraWinEditors.UltraColorPicker
	Implements IJalnorexHelpControl

#Region "プロパティ"
	Private m_FocusForeColor As Color
	Private m_FocusBackColor As Color

	''' <summary>
	''' The DefaultValue strings on both color properties match the colors assigned in the
	''' constructor, so the designer treats those values as unchanged.
	''' </summary>
	<Category("Jalnorex"), Description("フォーカスを受取った時のフォアカラーの色を選択"), DefaultValue(GetType(Color), "WindowText")> _
	Public Property FocusForeColor() As Color
		Get
			Return Me.m_FocusForeColor
		End Get
		Set(ByVal value As Color)
			Me.m_FocusForeColor = value
		End Set
	End Property

	<Category("Jalnorex"), Description("フォーカスを受取った時のバックカラーの色を選択"), DefaultValue(GetType(Color), "244,226,189")> _
	Public Property FocusBackColor() As Color
		Get
			Return Me.m_FocusBackColor
		End Get
		Set(ByVal value As Color)
			Me.m_FocusBackColor = value
		End Set
	End Property

#End Region

	''' <summary>
	''' Combo用フォーカスを持った時反転するカラー
	''' </summary>
	''' <remarks></remarks>
	Public Sub New()
		MyBase.New()

		Me.m_FocusForeColor = System.Drawing.SystemColors.WindowText
		Me.m_FocusBackColor = Color.FromArgb(244, 226, 189)
		' The list starts closed; AfterDropDown and AfterCloseUp keep this flag in step with it.
		Me.isDropDown = False

		MyBase.Appearance.BorderColor = Color.SteelBlue

		EditContextMenu()
	End Sub

	Private Sub JalnorexColorPicker_AfterDropDown(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.AfterDropDown
		Me.isDropDown = True
	End Sub
	Private Sub JalnorexColorPicker_AfterCloseUp(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.AfterCloseUp
		Me.isDropDown = False
	End Sub

#Region "メンバ変数"
	''' <summary>
	''' Colors in effect before focus arrived, captured on Enter and written back on Leave.
	''' </summary>
	Protected holdForeColor As Color
	Protected holdBackColor As Color
	Private isDropDown As Boolean
	Private m_HelpControl As System.Windows.Forms.Control
	Private WithEvents myContext As System.Windows.Forms.ContextMenu
	Private WithEvents HelpMenu As System.Windows.Forms.MenuItem
#End Region

#Region "イベント"
	''' <summary>
	''' JalnorexCombo用　フォーカスを持った時反転する
	''' </summary>
	''' <param name="sender"></param>
	''' <param name="e"></param>
	''' <remarks></remarks>
	Private Sub JalnorexColorPicker_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Enter
		' Saving the current colors before overwriting them lets Leave restore whatever was set,
		' not a fixed default.
		Me.holdForeColor = Me.Appearance.ForeColor
		Me.holdBackColor = Me.Appearance.BackColor
		Me.Appearance.ForeColor = Me.FocusForeColor
		Me.Appearance.BackColor = Me.FocusBackColor
	End Sub

	''' <summary>
	''' JalnorexCombo用　フォーカスを失った時にもとに戻す
	''' </summary>
	''' <param name="sender"></param>
	''' <param name="e"></param>
	''' <remarks></remarks>
	Private Sub JalnorexColorPicker_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Leave
		Me.Appearance.ForeColor = Me.holdForeColor
		Me.Appearance.BackColor = Me.holdBackColor

	End Sub
#End Region

	''' <summary>
	''' With the list closed, Enter moves focus (Shift+Enter backward) and then hands Keys.None to
	''' the base, so the base never sees the Enter. With the list open, the key goes to the base
	''' unchanged so the list can handle it.
	''' </summary>
	Protected Overrides Function ProcessDialogKey(ByVal keyData As System.Windows.Forms.Keys) As Boolean
		Select Case keyData
			Case Keys.Enter
				If Me.isDropDown = False Then
					Me.FindForm.SelectNextControl(Me, True, True, True, True)
					keyData = Keys.None
					Return MyBase.ProcessDialogKey(keyData)
				Else
					Return MyBase.ProcessDialogKey(keyData)
				End If
			Case (Keys.Enter Or Keys.Shift)
				If Me.isDropDown = False Then
					Me.FindForm.SelectNextControl(Me, False, True, True, True)
					keyData = Keys.None
					Return MyBase.ProcessDialogKey(keyData)
				Else
					Return MyBase.ProcessDialogKey(keyData)
				End If
			' Alt+Up and Alt+Down both toggle the list; this branch has no Return, so the function
			' gives back its default value False.
			Case (Keys.Up Or Keys.Alt), (Keys.Down Or Keys.Alt)
				If Me.isDropDown = False Then
					Me.DropDown()
				Else
					Me.CloseUp()
				End If
			Case Else
				Return MyBase.ProcessDialogKey(keyData)
		End Select
	End Function

	''' <summary>
	''' Evaluated at each popup, so the item is enabled only when the hosting form is a FormBase,
	''' which the DirectCast in HelpMenu_Click expects.
	''' </summary>
	Private Sub mycontext_popup(ByVal sender As Object, ByVal e As System.EventArgs) Handles myContext.Popup
		'2009.02.19 ADD Start
		Dim refFormBase As FormBase = TryCast(Me.FindForm(), FormBase)
		If refFormBase IsNot Nothing Then
			HelpMenu.Enabled = True
		Else
			HelpMenu.Enabled = False
		End If

	End Sub

	''' <summary>
	''' Enters item-help mode for the owning form, then shows help for the redirect control if set,
	''' otherwise for this picker.
	''' </summary>
	Private Sub HelpMenu_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles HelpMenu.Click
		''----ヘルプの起動
		HelpController.Instance.SetItemHelpMode(DirectCast(Me.FindForm(), FormBase))
		If m_HelpControl Is Nothing Then
			HelpController.Instance.ShowItemHelp(Me)
		Else
			HelpController.Instance.ShowItemHelp(m_HelpControl)
		End If
	End Sub
	''' <summary>
	''' ｸﾘｯｸ時にヘルプモードならアクティベートをしない
	''' </summary>
	''' <param name="e"></param>
	''' <remarks></remarks>
	Protected Overrides Sub OnClick(ByVal e As System.EventArgs)
		If HelpController.Instance.IsItemHelp = True Then
			Exit Sub
		Else
			MyBase.OnClick(e)
		End If
	End Sub
	''' <summary>
	''' ﾏｳｽDOWN時にヘルプモードならヘルプを呼び出す
	''' </summary>
	''' <param name="e"></param>
	''' <remarks></remarks>
	Protected Overrides Sub OnMouseDown(ByVal e As System.Windows.Forms.MouseEventArgs)
		' In help mode the press only shows help and never reaches the base picker.
		If HelpController.Instance.IsItemHelp = True Then
			'項目ヘルプ起動中なら起動中メソッドを呼び出す
			If m_HelpControl Is Nothing Then
				HelpController.Instance.ShowItemHelp(Me)
			Else
				HelpController.Instance.ShowItemHelp(m_HelpControl)
			End If
			Exit Sub
		End If
		MyBase.OnMouseDown(e)
	End Sub


	Private Sub EditContextMenu()
		myContext = New System.Windows.Forms.ContextMenu
		HelpMenu = New System.Windows.Forms.MenuItem("項目ヘルプ")
		myContext.MenuItems.Add(HelpMenu)
		MyBase.ContextMenu = myContext
	End Sub

#Region "IJalnorexHelpControlの実装"
	''' <summary>
	''' ヘルプを起動するコントロールをセットします。
	''' </summary>
	''' <param name="HelpControl"></param>
	''' <remarks></remarks>
	Public Sub SetHelpControl(ByVal HelpControl As System.Windows.Forms.Control) Implements IJalnorexHelpControl.SetHelpControl
		m_HelpControl = HelpControl
	End Sub

	''' <summary>
	''' ヘルプを起動するコントロールを取得します。
	''' </summary>
	''' <returns></returns>
	''' <remarks></remarks>
	Public Function GetHelpControl() As System.Windows.Forms.Control Implements IJalnorexHelpControl.GetHelpControl
		Return m_HelpControl
	End Function

	''' <summary>
	''' マウスカーソルをヘルプモード用に変更します。
	''' </summary>
	''' <remarks></remarks>
	Public Sub SetHelpCursor() Implements IJalnorexHelpControl.SetHelpCursor
		If HelpController.Instance.IsItemHelp = True Then Exit Sub
		' Nothing is saved here, because ClearHelpCursor resets the cursor rather than restoring a
		' stored one.
		Me.Cursor = System.Windows.Forms.Cursors.Arrow
		Me.Cursor = System.Windows.Forms.Cursors.Help
	End Sub

	''' <summary>
	''' マウスカーソルをヘルプモード前の状態に戻します。
	''' </summary>
	''' <remarks></remarks>
	Public Sub ClearHelpCursor() Implements IJalnorexHelpControl.ClearHelpCursor
		If HelpController.Instance.IsItemHelp = False Then Exit Sub
		' ResetCursor returns the Cursor property to its default, inherited value rather than to
		' any cursor assigned before help mode.
		Me.ResetCursor()
	End Sub
#End Region

End Class
