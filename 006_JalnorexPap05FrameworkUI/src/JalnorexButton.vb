' Extends UltraButton with Enter and Shift+Enter focus movement and with item help support. The
' constructor builds a context menu with one 項目ヘルプ item. Its Popup handler enables that item only
' on a FormBase, and its Click handler switches HelpController into item help mode. While that
' mode is on, OnClick shows help for the button, or for the control set by SetHelpControl, instead
' of raising Click. SetHelpCursor and ClearHelpCursor swap the cursor around that mode through
' holdCursor.
Imports Jalnorex.Pap05.Framework.Library.INTWebControls
Imports Jalnorex.Pap05.Framework.Library.Attribute

''' <summary>
''' ボタン拡張コントル
''' </summary>
''' <remarks></remarks>
<ClassVersionAttribute("10.0.1")> _
Public Class JalnorexButton
    Inherits Infragistics.Win.Misc.UltraButton

    Implements IJalnorexHelpControl


    ''' <summary>
    ''' ヘルプカーソル切り替え用
    ''' </summary>
    ''' <remarks></remarks>
    Private holdCursor As Cursor


    ''' <summary>Enterキーによるクリック処理実行をするかの管理フラグ (関数処理呼出し後クリア)</summary>
    Private m_ExecuteEnterClick As Boolean = True

    ''' <summary>
    ''' コントロールの[関数実行]後Focus移動へ委譲するキー種別を操作できるようにする
    ''' </summary>
    ''' <value></value>
    <System.ComponentModel.Category("Jalnorex"), _
    System.ComponentModel.Description("Enterでフォーカス移動する場合はTrue、移動しない場合はFalse"), _
    System.ComponentModel.DefaultValue(True)> _
    Public Property ExecuteEnterClick() As Boolean
        Get
            Return m_ExecuteEnterClick
        End Get
        Set(ByVal Value As Boolean)
            m_ExecuteEnterClick = Value
        End Set
    End Property

    ''' <summary>
    ''' Shift+Enterによるフォーカス移動処理実行有無
    ''' このプロパティはExecuteEnterClickがFalseの場合だけ有効
    ''' </summary>
    ''' <value></value>
    Private m_MoveShiftEnter As Boolean = False
    ''' <summary>
    ''' Read only in the Shift+Enter branch of ProcessDialogKey, and only after ExecuteEnterClick is
    ''' False. A plain Enter ignores it.
    ''' </summary>
    <System.ComponentModel.Category("Jalnorex"), _
System.ComponentModel.DefaultValue(False), _
System.ComponentModel.Description("Shift+Enterでフォーカス移動する場合はTrue、移動しない場合はFalse。このプロパティはExecuteEnterClickがFalseの場合だけ有効です。")> _
Public Property MoveShiftEnter() As Boolean
        Get
            Return m_MoveShiftEnter
        End Get
        Set(ByVal Value As Boolean)
            m_MoveShiftEnter = Value
        End Set
    End Property



    ''' <summary>
    ''' コンテキストメニューの項目ヘルプの有効有無
    ''' </summary>
    ''' <value></value>
    <System.ComponentModel.Category("Jalnorex"), _
    System.ComponentModel.Description("コンテキストメニューの項目ヘルプの有効有無を設定、もしくは取得します。"), _
    System.ComponentModel.DefaultValue(True)> _
    Public Property MenuHelpEnabled() As Boolean
        Get
            ' Read each time the menu pops up, so a change takes effect on the next right-click.
            Return m_MenuHelpEnabled
        End Get
        Set(ByVal Value As Boolean)
            m_MenuHelpEnabled = Value
        End Set
    End Property

    ''' <summary>
    ''' コンテキストメニューの項目ヘルプの有効有無
    ''' </summary>
    ''' <value></value>
    Private m_MenuHelpEnabled As Boolean = True


    ''' <summary>
    ''' カーソル
    ''' </summary>
    ''' <value></value>
    <System.ComponentModel.DefaultValue(GetType(Cursor), "Arrow")> _
    Public Overrides Property Cursor() As Cursor
        Get
            ' Overridden only to attach the Arrow default, which matches what the constructor
            ' sets.
            Return MyBase.Cursor
        End Get
        Set(ByVal Value As Cursor)
            MyBase.Cursor = Value
        End Set
    End Property

    ''' <summary>
    ''' 背景色
    ''' </summary>
    ''' <value></value>
    <System.ComponentModel.DefaultValue(GetType(Color), "ControlLight")> _
    Public Overrides Property BackColor() As Color
        Get
            Return MyBase.BackColor
        End Get
        Set(ByVal Value As Color)
            MyBase.BackColor = Value
        End Set
    End Property

    ''' <summary>
    ''' ホットトラッキング
    ''' </summary>
    ''' <value></value>
    <System.ComponentModel.DefaultValue(True)> _
    Public Shadows Property HotTracking() As Boolean
        Get
            ' Shadows HotTracking to declare a True default. Access through an UltraButton
            ' reference reaches the base member directly, but both paths read and write the same
            ' value.
            Return MyBase.HotTracking
        End Get
        Set(ByVal Value As Boolean)
            MyBase.HotTracking = Value
        End Set
    End Property


    ''' <summary>
    ''' ヘルプコントロール
    ''' </summary>
    ''' <remarks></remarks>
    Private m_HelpControl As Control


    ''' <summary>
    ''' コンテキストメニュー
    ''' </summary>
    ''' <remarks></remarks>
    Protected WithEvents myContext As ContextMenu


    ''' <summary>
    ''' ヘルプメニュー
    ''' </summary>
    ''' <remarks></remarks>
    Protected WithEvents HelpMenu As MenuItem


#Region "コンストラクタ"
    ''' <summary>
    ''' コンストラクタ
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New()
        MyBase.New()
        ' The three values set here equal the DefaultValue attributes on Cursor, BackColor and
        ' HotTracking. The designer therefore treats them as defaults and does not serialize them
        ' unless they are changed.
        Me.Cursor = Cursors.Arrow

        Me.BackColor = SystemColors.ControlLight
        Me.HotTracking = True

        ' Every instance gets the help menu here. Assigning another ContextMenu later would remove
        ' it.
        Me.EditContextMenu()
    End Sub
#End Region

#Region "コンテクストメニューを整える"
    ''' <summary>
    ''' コンテクストメニューを整える
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub EditContextMenu()

        Me.myContext = New ContextMenu
        ' Both fields are WithEvents, so these assignments hook HelpMenu_Click and
        ' mycontext_popup.
        Me.HelpMenu = New MenuItem("項目ヘルプ")
        'メニュー項目を追加する
        myContext.MenuItems.Add(Me.HelpMenu)

        Me.ContextMenu = Me.myContext
    End Sub
#End Region

#Region "コンテクストメニューを表示する"
    ''' <summary>
    ''' コンテクストメニューを表示する
    ''' </summary>
    ''' <param name="sender">呼び出し元コントロール</param>
    ''' <param name="e">イベント引数</param>
    ''' <remarks></remarks>
    Private Sub mycontext_popup(ByVal sender As Object, ByVal e As EventArgs) Handles myContext.Popup
        '親フォームがフォームベースならメニューを有効にする
        If TypeOf Me.FindForm() Is FormBase Then
            ' HelpMenu_Click casts FindForm to FormBase, so the item is enabled only on a
            ' FormBase. On any other form it is always disabled.
            Me.HelpMenu.Enabled = Me.MenuHelpEnabled
        Else
            Me.HelpMenu.Enabled = False
        End If
    End Sub
#End Region

#Region "項目ヘルプを表示する"
    ''' <summary>
    ''' 項目ヘルプを表示する
    ''' </summary>
    ''' <param name="sender">呼び出し元コントロール</param>
    ''' <param name="e">イベント引数</param>
    ''' <remarks></remarks>
    Protected Sub HelpMenu_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles HelpMenu.Click
        '項目ヘルプモードへ
        HelpController.Instance.SetItemHelpMode(CType(Me.FindForm, FormBase))

        '項目ヘルプを表示する
        If Me.m_HelpControl Is Nothing Then
            ' Help describes the button itself unless SetHelpControl named another control.
            HelpController.Instance.ShowItemHelp(Me)
        Else
            HelpController.Instance.ShowItemHelp(Me.m_HelpControl)
        End If
    End Sub
#End Region

#Region "マウスクリックイベント"
    ''' <summary>
    ''' マウスクリックイベント
    ''' </summary>
    ''' <param name="e">イベント引数</param>
    ''' <remarks></remarks>
    Protected Overrides Sub OnClick(ByVal e As System.EventArgs)

        ' In item help mode a click shows help and returns before MyBase.OnClick, so Click
        ' handlers do not run.
        If HelpController.Instance.IsItemHelp = True Then

            '項目ヘルプを表示する
            If Me.m_HelpControl Is Nothing Then
                HelpController.Instance.ShowItemHelp(Me)
            Else
                HelpController.Instance.ShowItemHelp(Me.m_HelpControl)
            End If

            Exit Sub
        End If

        MyBase.OnClick(e)

    End Sub
#End Region

#Region "キー押下処理"
    ''' <summary>
    ''' キー押下処理
    ''' </summary>
    ''' <returns>処理結果</returns>
    ''' <remarks></remarks>
    Protected Overrides Function ProcessDialogKey(ByVal keyData As System.Windows.Forms.Keys) As Boolean

        ' For Enter with ExecuteEnterClick True, focus moves to the next tab-stop control on the
        ' form, searching nested containers and wrapping at the end. The base then gets Keys.None,
        ' so it never handles the Enter itself. With False, the base receives Enter unchanged.
        Select Case keyData

            Case Keys.Enter
                If Me.m_ExecuteEnterClick Then 'Focus制御ルートを試行
                    Me.FindForm.SelectNextControl(Me, True, True, True, True)
                    keyData = Keys.None
                    Return MyBase.ProcessDialogKey(keyData)
                Else
                    Return MyBase.ProcessDialogKey(keyData)
                End If

            ' Matches only the exact combination Keys.Shift Or Keys.Enter (0x10000 + 0x0D =
            ' 0x1000D); other modifiers fall to Case Else. Focus moves backward when
            ' ExecuteEnterClick or MoveShiftEnter is True. For example, ExecuteEnterClick False
            ' with MoveShiftEnter True moves focus back, and with both False the base gets
            ' Shift+Enter.
            Case Keys.Shift + Keys.Enter
                If Me.m_ExecuteEnterClick Then
                    Me.FindForm.SelectNextControl(Me, False, True, True, True)
                    keyData = Keys.None
                    Return MyBase.ProcessDialogKey(keyData)
                ElseIf Me.m_MoveShiftEnter Then
                    Me.FindForm.SelectNextControl(Me, False, True, True, True)
                    keyData = Keys.None
                    Return MyBase.ProcessDialogKey(keyData)
                Else
                    Return MyBase.ProcessDialogKey(keyData)
                End If

            ' Every other key reaches the base unchanged.
            Case Else ' オリジナルの処理実行を可能にする
                Return MyBase.ProcessDialogKey(keyData)

        End Select

    End Function
#End Region

#Region "ヘルプコントロールのセット"
    ''' <summary>
    ''' ヘルプコントロールのセット
    ''' </summary>
    ''' <param name="HelpControl">ヘルプコントロール</param>
    ''' <remarks></remarks>
    Public Sub SetHelpControl(ByVal HelpControl As System.Windows.Forms.Control) Implements IJalnorexHelpControl.SetHelpControl
        ' HelpMenu_Click and OnClick use the stored control in place of the button. Storing
        ' Nothing makes them use the button again.
        Me.m_HelpControl = HelpControl
    End Sub
#End Region

#Region "ヘルプコントロールの取得"
    ''' <summary>
    ''' ヘルプコントロールの取得
    ''' </summary>
    ''' <returns>ヘルプコントロール</returns>
    ''' <remarks></remarks>
    Public Function GetHelpControl() As System.Windows.Forms.Control Implements IJalnorexHelpControl.GetHelpControl
        Return m_HelpControl
    End Function
#End Region

#Region "ヘルプカーソル切り替え用"
    ''' <summary>
    ''' ヘルプカーソル切り替え用
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub SetHelpCursor() Implements IJalnorexHelpControl.SetHelpCursor
        ' Saves the cursor in use before item help mode starts. Once the mode is on, calls do
        ' nothing, so holdCursor keeps that earlier cursor.
        If HelpController.Instance.IsItemHelp = True Then Exit Sub
        Me.holdCursor = MyBase.Cursor
        MyBase.Cursor = Cursors.Help
    End Sub
#End Region

#Region "ヘルプカーソル切り替え用"
    ''' <summary>
    ''' ヘルプカーソル切り替え用
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub ClearHelpCursor() Implements IJalnorexHelpControl.ClearHelpCursor
        ' Restores only while help mode is still on, so it must run before HelpController leaves
        ' the mode. It puts back the cursor that SetHelpCursor saved.
        If HelpController.Instance.IsItemHelp = False Then Exit Sub
        MyBase.Cursor = Me.holdCursor
    End Sub
#End Region

#Region "利用可能文字列幅の計算処理 (文字入力制御)"
    ''' <summary>
    ''' 利用可能文字列幅の計算処理 (文字入力制御)
    ''' </summary>
    ''' <param name="width">ボタン横幅</param>
    ''' <returns>ボタンが含むことが可能な文字列の幅</returns>
    ''' <remarks></remarks>
    Protected Overrides Function CalculateWidthAvailable(ByVal width As Integer) As Integer
        ' Returns 0 for any button width.
        Return 0
    End Function
#End Region

#Region "OnLostFocus処理"
    ''' <summary>
    ''' OnLostFocus処理
    ''' </summary>
    ''' <param name="e">イベント引数</param>
    ''' <remarks></remarks>
    Protected Overrides Sub OnLostFocus(ByVal e As EventArgs)

        ' A NullReferenceException from the base lost-focus handling is discarded, so losing focus
        ' never raises it. Other exception types still propagate.
        Try
            MyBase.OnLostFocus(e)
        Catch ex As NullReferenceException
            '今は何もしない
        End Try

    End Sub
#End Region
End Class
