' A group box that takes part in item help. Its context menu carries one help item, enabled only
' when the hosting form is a FormBase. Choosing that item puts HelpController into item-help mode
' for the form and shows help for the control given to SetHelpControl, or for the box itself when
' none was given. While IsItemHelp is true, clicks are dropped and a mouse-down shows the same
' help instead of reaching the base control.
#Region " Import "
Imports Infragistics
#End Region

''' -----************************************************************************************
''' クラス名      : JalnorexGroupBox
''' クラス日本語名: JalnorexGroupBox
''' 
'''************************************************************************************
Public Class JalnorexGroupBox
    Inherits Infragistics.Win.Misc.UltraGroupBox
    Implements IJalnorexHelpControl

#Region "メンバー変数の設定"
    ''' <summary>
    ''' Cursor saved by SetHelpCursor and written back by ClearHelpCursor, so it holds a value only
    ''' after SetHelpCursor has run outside item-help mode.
    ''' </summary>
    Private holdCursor As Cursor

#End Region

#Region "プロパティの設定"
    <System.ComponentModel.DefaultValue(GetType(Cursor), "Arrow")> _
     Public Overrides Property Cursor() As Cursor
        Get
            Return MyBase.Cursor
        End Get
        Set(ByVal Value As Cursor)
            MyBase.Cursor = Value
        End Set
    End Property
#End Region

    Public Sub New()
        MyBase.New()
        '起動時にカーソルの指定（ArrawをMyBase.Cursor=Cursors.Arrow)とすると
        'Designerで固定されるためプロパティのデフォルトをArrowとする。
        Me.Cursor = Cursors.Arrow

        '' ヘルプメニューを設定
        EditContextMenu()
    End Sub

    ''' <summary>
    ''' Alternative target for help; when Nothing, help is shown for this box.
    ''' </summary>
    Private m_HelpControl As System.Windows.Forms.Control

    Private WithEvents myContext As System.Windows.Forms.ContextMenu

    Private WithEvents HelpMenu As System.Windows.Forms.MenuItem

    ''' <summary>
    ''' Called once from the constructor; assigning the WithEvents fields hooks up the Popup and
    ''' Click handlers below.
    ''' </summary>
    Private Sub EditContextMenu()
        Me.myContext = New System.Windows.Forms.ContextMenu
        Me.HelpMenu = New System.Windows.Forms.MenuItem("項目ヘルプ")

        Me.myContext.MenuItems.Add(HelpMenu)

        Me.ContextMenu = myContext

    End Sub

    ''' <summary>
    ''' Checked on every popup because FindForm reflects the current parent, and it returns Nothing
    ''' when the box is not on a form, which disables the item.
    ''' </summary>
    Private Sub mycontext_popup(ByVal sender As Object, ByVal e As System.EventArgs) Handles myContext.Popup

        If TypeOf Me.FindForm Is FormBase Then
            Me.HelpMenu.Enabled = True
        Else
            Me.HelpMenu.Enabled = False
        End If

    End Sub

    Private Sub HelpMenu_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles HelpMenu.Click

        ' The CType relies on the popup check, which enables the item only when the form is a
        ' FormBase.
        HelpController.Instance.SetItemHelpMode(CType(Me.FindForm(), FormBase))

        If m_HelpControl Is Nothing Then
            HelpController.Instance.ShowItemHelp(Me)
        Else
            HelpController.Instance.ShowItemHelp(m_HelpControl)
        End If

    End Sub

    Protected Overrides Sub OnClick(ByVal e As System.EventArgs)
        ' Dropping the click keeps normal click handlers from running during help mode.
        If HelpController.Instance.IsItemHelp Then
            Exit Sub
        Else
            MyBase.OnClick(e)
        End If
    End Sub

    Protected Overrides Sub OnMouseDown(ByVal e As System.Windows.Forms.MouseEventArgs)
        ' In help mode a mouse-down selects this box for help and returns without the base call,
        ' so no MouseDown event is raised.
        If HelpController.Instance.IsItemHelp Then
            If m_HelpControl Is Nothing Then
                HelpController.Instance.ShowItemHelp(Me)
            Else
                HelpController.Instance.ShowItemHelp(m_HelpControl)
            End If
            Exit Sub
        Else
            MyBase.OnMouseDown(e)
        End If
    End Sub

    Public Sub SetHelpControl(ByVal HelpControl As System.Windows.Forms.Control) Implements IJalnorexHelpControl.SetHelpControl
        Me.m_HelpControl = HelpControl
    End Sub

    Public Function GetHelpControl() As System.Windows.Forms.Control Implements IJalnorexHelpControl.GetHelpControl
        Return Me.m_HelpControl
    End Function

    Public Sub SetHelpCursor() Implements IJalnorexHelpControl.SetHelpCursor
        ' The cursor is saved and swapped only when help mode is not yet on.
        If HelpController.Instance.IsItemHelp Then
            Exit Sub
        Else
            Me.holdCursor = Me.Cursor
            Me.Cursor = Cursors.Help
        End If
    End Sub

    ''' <summary>
    ''' Acts only while help mode is on, restoring the cursor saved in holdCursor.
    ''' </summary>
    Public Overloads Sub ClearHelpCursor() Implements IJalnorexHelpControl.ClearHelpCursor
        If HelpController.Instance.IsItemHelp Then
            MyBase.Cursor = Me.holdCursor
        Else
            Exit Sub
        End If
    End Sub

    Protected Overrides Sub OnCreateControl()
        '見出しの前景色文字が指定されていない場合には、青に指定する
        ' An empty color means none was set, so a designer-set header color is kept.
        If Me.HeaderAppearance.ForeColor.IsEmpty Then
            ' 指定がない場合ここにくる
            Me.HeaderAppearance.ForeColor = Color.Blue
        End If
        MyBase.OnCreateControl()
    End Sub
End Class
