' Adds item help and Enter-key focus movement to a drop-down button. The constructor attaches a
' one-item context menu whose help entry is enabled only on a FormBase form; choosing it switches
' the form into item-help mode. While that mode is on, a click shows help instead of running the
' normal click. Help goes to the control registered through SetHelpControl if there is one,
' otherwise to the button itself. SetHelpCursor and ClearHelpCursor swap the cursor through the
' shared holdCursor field.
Imports System.ComponentModel

<Global.Jalnorex.Pap05.Framework.Library.Attribute.ClassVersionAttribute("10.0.0")> _
Public Class JalnorexDownButton
    Inherits Infragistics.Win.Misc.UltraDropDownButton
    Implements IJalnorexHelpControl


#Region " フィールド "


    ''' <summary>
    ''' Holds the cursor that SetHelpCursor saves and ClearHelpCursor puts back.
    ''' </summary>
    Private holdCursor As Cursor
    ''' <summary>
    ''' Holds the control that help is shown for in place of this button; Nothing means help is
    ''' shown for the button itself.
    ''' </summary>
    Private m_HelpControl As System.Windows.Forms.Control
    ''' <summary>
    ''' Controls both the Enter and the Shift+Tab handling in ProcessDialogKey, not Enter alone.
    ''' </summary>
    Private m_ExecuteEnterClick As Boolean = True


#End Region

#Region "コンテキストメニュー"

    Private WithEvents myContext As ContextMenu
    Private WithEvents HelpMenu As MenuItem

#End Region

#Region " プロパティ "


    ''' <summary>
    ''' Enterでフォーカスを移動するか。デフォルトはTrue（動く）
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <Category("Jalnorex"), DefaultValue(True), Description("Enterでフォーカス移動する場合はTrue、移動しない場合はFalse")> _
    Public Property ExecuteEnterClick() As Boolean
        Get
            Return Me.m_ExecuteEnterClick
        End Get
        Set(ByVal Value As Boolean)
            Me.m_ExecuteEnterClick = Value
        End Set
    End Property

    ''' <summary>
    ''' カーソルをデフォルトに変更
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <DefaultValue(GetType(Cursor), "Arrow")> Public Overrides Property Cursor() As System.Windows.Forms.Cursor
        Get
            Return MyBase.Cursor
        End Get
        Set(ByVal Value As System.Windows.Forms.Cursor)
            MyBase.Cursor = Value
        End Set
    End Property


#End Region

#Region " コンストラクタ "

    ''' <summary>
    ''' 標準のコンストラクタ
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New()

        MyBase.New()
        ' Arrow matches the DefaultValue attribute on the Cursor property, so the designer treats
        ' an unchanged cursor as the default.
        MyBase.Cursor = System.Windows.Forms.Cursors.Arrow
        Call EditContextMenu()
    End Sub


#End Region

#Region "コンテキストメニュー作成"

    Private Sub EditContextMenu()

        myContext = New ContextMenu()
        HelpMenu = New MenuItem("項目ヘルプ")
        myContext.MenuItems.Add(HelpMenu)
        Me.ContextMenu = myContext
    End Sub

    Private Sub mycontext_popup(ByVal sender As Object, ByVal e As System.EventArgs) Handles myContext.Popup

        ' The help entry is enabled only when the owning form is a FormBase, which HelpMenu_Click
        ' depends on for its cast.
        If TypeOf Me.FindForm() Is FormBase Then
            HelpMenu.Enabled = True
        Else
            HelpMenu.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' メニュークリック
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub HelpMenu_Click(ByVal sender As Object, ByVal e As EventArgs) Handles HelpMenu.Click
        ' Puts the form into item-help mode first, then shows help for the delegate control if one
        ' is set, otherwise for this button.
        HelpController.Instance.SetItemHelpMode(CType(Me.FindForm(), FormBase))
        If Me.m_HelpControl Is Nothing Then
            HelpController.Instance.ShowItemHelp(Me)
        Else
            HelpController.Instance.ShowItemHelp(Me.m_HelpControl)
        End If
    End Sub

#End Region

#Region " メソッド "


    ''' <summary>
    ''' クリックイベント
    ''' </summary>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Protected Overrides Sub OnClick(ByVal e As System.EventArgs)

        ' In item-help mode the click is consumed: the base OnClick is not called, so ordinary
        ' Click handlers do not run.
        If HelpController.Instance.IsItemHelp Then
            If Me.m_HelpControl Is Nothing Then
                HelpController.Instance.ShowItemHelp(Me)
            Else
                HelpController.Instance.ShowItemHelp(Me.m_HelpControl)
            End If
        Else
            MyBase.OnClick(e)
        End If
    End Sub


    ''' <summary>
    ''' エンターキーでフォーカス移動
    ''' </summary>
    ''' <param name="keyData"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Protected Overrides Function ProcessDialogKey(ByVal keyData As System.Windows.Forms.Keys) As Boolean

        Select Case keyData
            Case Keys.Enter
                ' Moves focus forward among tab-stop controls, including nested ones, and wraps
                ' past the last one. Keys.None is then passed to the base so it takes no further
                ' action for Enter. When the flag is False, execution reaches the final return
                ' with the original key.
                If Me.m_ExecuteEnterClick = True Then
                    Call Me.FindForm.SelectNextControl(Me, True, True, True, True)
                    keyData = Keys.None
                    Return MyBase.ProcessDialogKey(keyData)
                End If
            ' Shift+Tab is handled the same way but moves backward, and it is also switched off
            ' when ExecuteEnterClick is False.
            Case Keys.Shift Or Keys.Tab
                If Me.m_ExecuteEnterClick = True Then
                    Call Me.FindForm.SelectNextControl(Me, False, True, True, True)
                    keyData = Keys.None
                    Return MyBase.ProcessDialogKey(keyData)
                End If
            Case Else
        End Select

        Return MyBase.ProcessDialogKey(keyData)

    End Function


    ''' <summary>
    ''' このコントロールのヘルプ起動コントロールをセットする
    ''' </summary>
    ''' <param name="HelpControl">実際にされるコントロール</param>
    ''' <remarks>このコントロールの代理でヘルプを起動させる場合に、このメソッドでありヘルプを
    ''' 起動させるコントロールをセットする</remarks>
    Public Sub SetHelpControl(ByVal HelpControl As System.Windows.Forms.Control) Implements IJalnorexHelpControl.SetHelpControl

        Me.m_HelpControl = HelpControl
    End Sub


    ''' <summary>
    ''' ヘルプを起動させるコントロールを取得する
    ''' </summary>
    ''' <returns>Me：このコントロール自身。者の以外はSetHelpControlで指定されたコントロール</returns>
    ''' <remarks></remarks>
    Public Function GetHelpControl() As System.Windows.Forms.Control Implements IJalnorexHelpControl.GetHelpControl

        ' Returns Nothing until SetHelpControl has been called.
        Return Me.m_HelpControl
    End Function

    ''' <summary>
    ''' カーソルをヘルプに変更します
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub SetHelpCursor() Implements IJalnorexHelpControl.SetHelpCursor

        ' Returning early once item-help mode is on keeps a repeated call from saving the Help
        ' cursor into holdCursor.
        If HelpController.Instance.IsItemHelp Then
            Exit Sub
        End If
        holdCursor = Me.Cursor
        Me.Cursor = System.Windows.Forms.Cursors.Help
    End Sub


    ''' <summary>
    ''' カーソルをヘルプ以外に戻します
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub ClearHelpCursor() Implements IJalnorexHelpControl.ClearHelpCursor

        ' Restores the saved cursor only while item-help mode is still on.
        If Not HelpController.Instance.IsItemHelp Then
            Exit Sub
        End If
        MyBase.Cursor = holdCursor
    End Sub

#End Region

#Region " オーバーライドメソッド "


    ''' <summary>
    ''' 値を取得
    ''' </summary>
    ''' <param name="width"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Protected Overrides Function CalculateWidthAvailable(ByVal width As Integer) As Integer
        ' For an Integer, Nothing is 0, so this override reports zero available width for any
        ' width passed in.
        Return Nothing
    End Function

#End Region

End Class
