' Wraps an Infragistics check editor with the project's item-help and keyboard behaviour. The
' constructor builds a context menu with one help item. Its popup handler enables that item only
' on a FormBase. Clicking the item switches the shared HelpController into item-help mode and
' shows help for this control, or for the control set through SetHelpControl. While that mode is
' on, mouse-down shows help instead of reaching the base editor and clicks are swallowed, so the
' check state does not change; OnPaint draws a focus frame over the check glyph, and Enter moves
' focus like Tab.
Imports System.Windows.Forms
Imports System.ComponentModel
''' <summary>
''' CheckEditor
''' </summary>
''' <remarks></remarks>
Public Class JalnorexCheckEditor
	Inherits Infragistics.Win.UltraWinEditors.UltraCheckEditor
	Implements IJalnorexHelpControl

#Region  "メンバ変数"
	''' <summary>
	''' Cursor saved by SetHelpCursor and put back by ClearHelpCursor; it stays Nothing until
	''' SetHelpCursor has run.
	''' </summary>
	Private holdCursor As System.Windows.Forms.Cursor
	''' <summary>
	''' Control whose help is shown in place of this one; when Nothing, help is shown for this
	''' editor itself.
	''' </summary>
	Private m_HelpControl As System.Windows.Forms.Control
	Private WithEvents myContext As System.Windows.Forms.ContextMenu
	Protected WithEvents HelpMenu As System.Windows.Forms.MenuItem
#End Region
	'2009/03/16 ADD
	<DefaultValue(GetType(System.Windows.Forms.Cursor), "Arrow")> _
	Public Overrides Property Cursor() As System.Windows.Forms.Cursor
		Get
			Return MyBase.Cursor
		End Get
		Set(ByVal value As System.Windows.Forms.Cursor)
			MyBase.Cursor = value
		End Set
	End Property

	''' <summary>
	''' Setting the base cursor to Arrow makes the runtime value match the DefaultValue attribute on
	''' Cursor, so the designer treats Arrow as unchanged and does not serialize it.
	''' </summary>
	Public Sub New()
		MyBase.New()
		'2009/03/16 ADD
		MyBase.Cursor = Cursors.Arrow
		EditContextMenu()
	End Sub

	''' <summary>
	''' The menu fields are WithEvents, so assigning them here is what connects the Popup and Click
	''' handlers below.
	''' </summary>
	Private Sub EditContextMenu()
		myContext = New System.Windows.Forms.ContextMenu
		HelpMenu = New System.Windows.Forms.MenuItem("項目ヘルプ")
		myContext.MenuItems.Add(HelpMenu)
		MyBase.ContextMenu = myContext
	End Sub

	''' <summary>
	''' Runs each time the menu opens, so the item's state follows whichever form currently hosts
	''' the control; HelpMenu_Click relies on this to reach its DirectCast only with a FormBase.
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
	''' Turns on item-help mode for the owning form first, then shows help for the redirect target
	''' if one was set, otherwise for this editor.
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


	'枠線を追加する
	Protected Overrides Sub OnPaint(ByVal p As System.Windows.Forms.PaintEventArgs)
		' The base editor paints first so the frame lands on top of it; the frame is a 2-pixel,
		' half-transparent orange 9x9 square, drawn only for the default check style and only
		' while the control has focus.
		MyBase.OnPaint(p)
		If Me.Style <> Infragistics.Win.EditCheckStyle.Default Then
			Exit Sub
		End If

		If Not Me.Focused Then
			Exit Sub
		End If

		Dim framePen As New Pen(Color.FromArgb(128, Color.Orange), 2)
		' Left and right alignments sit 2 pixels inside the clip rectangle's edge (Right - 11
		' leaves 9 for the square plus 2), while centred ones take half the clip width rounded up
		' and subtract 2 to 5 depending on the BorderStyle value. For MiddleCenter with clip width
		' 101, height 20 and BorderStyle 3, x = Ceiling(50.5) - 4 = 47 and y = Ceiling(10) - 4 =
		' 6.
		Select Case Me.CheckAlign
			Case ContentAlignment.TopCenter
				Select Case BorderStyle
					Case 11, 13
						p.Graphics.DrawRectangle(framePen, CInt(Math.Ceiling(p.ClipRectangle.Width / 2)) - 2, p.ClipRectangle.Top + 2, 9, 9)
					Case 5, 6, 9, 10, 12, 14, 16
						p.Graphics.DrawRectangle(framePen, CInt(Math.Ceiling(p.ClipRectangle.Width / 2)) - 3, p.ClipRectangle.Top + 2, 9, 9)
					Case 2, 3, 4, 7, 8, 15
						p.Graphics.DrawRectangle(framePen, CInt(Math.Ceiling(p.ClipRectangle.Width / 2)) - 4, p.ClipRectangle.Top + 2, 9, 9)
					Case Else
						p.Graphics.DrawRectangle(framePen, CInt(Math.Ceiling(p.ClipRectangle.Width / 2)) - 5, p.ClipRectangle.Top + 2, 9, 9)
				End Select

			' The four corner alignments ignore BorderStyle and use fixed 2-pixel insets from the
			' clip rectangle.
			Case ContentAlignment.TopLeft
				p.Graphics.DrawRectangle(framePen, p.ClipRectangle.Left + 2, p.ClipRectangle.Top + 2, 9, 9)

			Case ContentAlignment.TopRight
				p.Graphics.DrawRectangle(framePen, p.ClipRectangle.Right - 11, p.ClipRectangle.Top + 2, 9, 9)

			Case ContentAlignment.MiddleCenter
				Select Case BorderStyle
					Case 11, 13
						p.Graphics.DrawRectangle(framePen, CInt(Math.Ceiling(p.ClipRectangle.Width / 2)) - 2, CInt(Math.Ceiling(Me.Height / 2)) - 2, 9, 9)
					Case 5, 9, 10, 12, 14
						p.Graphics.DrawRectangle(framePen, CInt(Math.Ceiling(p.ClipRectangle.Width / 2)) - 3, CInt(Math.Ceiling(Me.Height / 2)) - 3, 9, 9)
					Case 2, 3, 4, 7, 8, 15
						p.Graphics.DrawRectangle(framePen, CInt(Math.Ceiling(p.ClipRectangle.Width / 2)) - 4, CInt(Math.Ceiling(Me.Height / 2)) - 4, 9, 9)
					Case Else
						p.Graphics.DrawRectangle(framePen, CInt(Math.Ceiling(p.ClipRectangle.Width / 2)) - 5, CInt(Math.Ceiling(Me.Height / 2)) - 5, 9, 9)
				End Select


			Case ContentAlignment.MiddleLeft
				Select Case BorderStyle
					Case 2, 3, 4, 7, 8, 15
						p.Graphics.DrawRectangle(framePen, p.ClipRectangle.Left + 2, CInt(Math.Ceiling(Me.Height / 2)) - 4, 9, 9)
					Case 9, 10, 12, 14
						p.Graphics.DrawRectangle(framePen, p.ClipRectangle.Left + 2, CInt(Math.Ceiling(Me.Height / 2)) - 3, 9, 9)
					Case 11, 13
						p.Graphics.DrawRectangle(framePen, p.ClipRectangle.Left + 2, CInt(Math.Ceiling(Me.Height / 2)) - 2, 9, 9)
					Case Else
						p.Graphics.DrawRectangle(framePen, p.ClipRectangle.Left + 2, CInt(Math.Ceiling(Me.Height / 2)) - 5, 9, 9)
				End Select

			Case ContentAlignment.MiddleRight
				Select Case BorderStyle
					Case 11, 13
						p.Graphics.DrawRectangle(framePen, p.ClipRectangle.Right - 11, CInt(Math.Ceiling(Me.Height / 2)) - 2, 9, 9)
					Case 2, 3, 4, 7, 8, 15
						p.Graphics.DrawRectangle(framePen, p.ClipRectangle.Right - 11, CInt(Math.Ceiling(Me.Height / 2)) - 4, 9, 9)
					Case 5, 6, 9, 10, 12, 14, 16
						p.Graphics.DrawRectangle(framePen, p.ClipRectangle.Right - 11, CInt(Math.Ceiling(Me.Height / 2)) - 3, 9, 9)
					Case Else
						p.Graphics.DrawRectangle(framePen, p.ClipRectangle.Right - 11, CInt(Math.Ceiling(Me.Height / 2)) - 5, 9, 9)
				End Select

			Case ContentAlignment.BottomCenter
				Select Case BorderStyle
					Case 11, 13
						p.Graphics.DrawRectangle(framePen, CInt(Math.Ceiling(p.ClipRectangle.Width / 2)) - 2, p.ClipRectangle.Bottom - 11, 9, 9)
					Case 2, 3, 4, 7, 8
						p.Graphics.DrawRectangle(framePen, CInt(Math.Ceiling(p.ClipRectangle.Width / 2)) - 4, p.ClipRectangle.Bottom - 11, 9, 9)
					Case 5, 6, 9, 10, 12, 14, 15, 16
						p.Graphics.DrawRectangle(framePen, CInt(Math.Ceiling(p.ClipRectangle.Width / 2)) - 3, p.ClipRectangle.Bottom - 11, 9, 9)
					Case Else
						p.Graphics.DrawRectangle(framePen, CInt(Math.Ceiling(p.ClipRectangle.Width / 2)) - 5, p.ClipRectangle.Bottom - 11, 9, 9)
				End Select

			Case ContentAlignment.BottomLeft
				p.Graphics.DrawRectangle(framePen, p.ClipRectangle.Left + 2, p.ClipRectangle.Bottom - 11, 9, 9)

			Case ContentAlignment.BottomRight
				p.Graphics.DrawRectangle(framePen, p.ClipRectangle.Right - 11, p.ClipRectangle.Bottom - 11, 9, 9)
		End Select
		' A new pen is created on every paint, so it is disposed here each time.
		framePen.Dispose()
	End Sub

	''' <summary>
	''' ﾏｳｽDOWN時にヘルプモードならヘルプを呼び出す
	''' </summary>
	''' <param name="e"></param>
	''' <remarks></remarks>
	Protected Overrides Sub OnMouseDown(ByVal e As System.Windows.Forms.MouseEventArgs)
		' In item-help mode the press only requests help; skipping MyBase.OnMouseDown keeps the
		' base editor from reacting to it.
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
	''' <summary>
	''' ｸﾘｯｸ時にヘルプモードならアクティベートをしない
	''' </summary>
	''' <param name="e"></param>
	''' <remarks></remarks>
	Protected Overrides Sub OnClick(ByVal e As System.EventArgs)
		' Swallowing the click in help mode keeps Click handlers from running while the user is
		' choosing a field for help.
		If HelpController.Instance.IsItemHelp = True Then
			Exit Sub
		Else
			MyBase.OnClick(e)
		End If
	End Sub

	Private Sub JalnorexCheckEditor_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
		' Enter acts like Tab: Shift+Enter moves backward, and any other modifier combination
		' moves forward. The last three arguments keep to tab stops, enter nested containers and
		' wrap around. Handled stops the base editor from also processing the key.
		If e.KeyCode = Keys.Enter Then
			Dim forwardFlg As Boolean
			If e.Modifiers <> Keys.Shift Then
				forwardFlg = True
			Else
				forwardFlg = False
			End If
			Me.FindForm.SelectNextControl(Me, forwardFlg, True, True, True)
			e.Handled = True
		End If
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
		' Acts only before item-help mode is switched on, so the cursor it saves is the normal one
		' rather than the Help cursor.
		If HelpController.Instance.IsItemHelp = True Then Exit Sub
		holdCursor = Me.Cursor
		Me.Cursor = System.Windows.Forms.Cursors.Help
	End Sub

	''' <summary>
	''' マウスカーソルをヘルプモード前の状態に戻します。
	''' </summary>
	''' <remarks></remarks>
	Public Sub ClearHelpCursor() Implements IJalnorexHelpControl.ClearHelpCursor
		' Acts only while item-help mode is still on, so callers must call it before the mode is
		' cleared; it puts back the cursor saved by SetHelpCursor.
		If HelpController.Instance.IsItemHelp = False Then Exit Sub
		MyBase.Cursor = holdCursor
	End Sub
#End Region
End Class
