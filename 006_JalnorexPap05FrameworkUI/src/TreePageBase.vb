' A UserControl base for pages shown inside a TreeInputBase form. It re-raises the function-key
' events of the TreeInputBase held in m_TreeBase as its own events, and exposes that host's
' function, header, tree and status bar controls as properties. It navigates by casting FindForm
' to TreeInputBase, so those members work only while the page sits on such a form. Derived pages
' override the four Page hooks, whose empty bodies return False. The error helpers push
' ErrorFieldInfoCollection entries onto child controls implementing IJalnorexErrorControl and
' clear them again recursively.
Imports System.ComponentModel

<Global.Jalnorex.Pap05.Framework.Library.Attribute.ClassVersionAttribute("3.10.0")> _
Public Class TreePageBase
    Inherits System.Windows.Forms.UserControl

#Region " 内部変数 " '========================================================

    '内部保有ツリー入力クラス
    Protected WithEvents m_TreeBase As TreeInputBase

    '画面初期サイズ横幅
    Protected friend initWidth As Integer = 0
    '画面初期サイズ高さ
    Protected friend initHeight As Integer = 0

#End Region

    ''' <summary>
    ''' InitializeComponent must run here so that btnAffirmation exists before UseAffirmationButton
    ''' or the Load handler touches it.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

#Region " 処理イベント " '==================================================
    ''' <summary>
    ''' Each event in this region is raised only by the matching m_TreeBase handler further down, so
    ''' none of them fires while m_TreeBase is Nothing.
    ''' </summary>
    Protected Friend Event F1KeyDown()
    Protected Friend Event F2KeyDown()
    Protected Friend Event F3KeyDown()
    Protected Friend Event F4KeyDown()
    Protected Friend Event F5KeyDown()
    Protected Friend Event F6KeyDown()
    Protected Friend Event F7KeyDown()
    Protected Friend Event F8KeyDown()
    Protected Friend Event F9KeyDown()
    Protected Friend Event F10KeyDown()
    Protected Friend Event F11KeyDown()
    Protected Friend Event F12KeyDown()
    Protected Friend Event SF1KeyDown()
    Protected Friend Event SF2KeyDown()
    Protected Friend Event SF3KeyDown()
    Protected Friend Event SF4KeyDown()
    Protected Friend Event SF5KeyDown()
    Protected Friend Event SF6KeyDown()
    Protected Friend Event SF7KeyDown()
    Protected Friend Event SF8KeyDown()
    Protected Friend Event SF9KeyDown()
    Protected Friend Event SF10KeyDown()
    Protected Friend Event SF11KeyDown()
    Protected Friend Event SF12KeyDown()
#End Region

#Region " パブリックプロパティ " '==========================================================

    ''' <summary>
    ''' 内部保有ツリー入力コントロールを返します。
    ''' </summary>
    ''' <value>[TreeInputBase]</value>
    <Browsable(False)> _
    Public Property TreeBase() As TreeInputBase
        Get
            ' Returns the stored field; this may differ from the form found by FindForm, which the
            ' navigation members use instead.
            Return m_TreeBase
        End Get
        Set(ByVal value As TreeInputBase)
            ' Because m_TreeBase is declared WithEvents, this assignment moves every Handles
            ' m_TreeBase handler from the old instance to the new one; assigning Nothing stops all
            ' key forwarding.
            m_TreeBase = value
        End Set
    End Property

    ''' <summary>
    ''' 確認ボタンを返します。
    ''' </summary>
    ''' <value>[True/False]</value>
    <Category("Jalnorex"), Description("確認ボタンを使用する場合はTrue、使用しない場合はFalse。")>
    Public Property UseAffirmationButton() As Boolean
        Get
            ' Control.Visible reads back False while any parent is hidden, so this getter can
            ' report False even after True was set.
            Return Me.btnAffirmation.Visible
        End Get
        Set(ByVal value As Boolean)
            Me.btnAffirmation.Visible = value
        End Set
    End Property

    ''' <summary>
    ''' 現在自分が最終ページだったらTrue、それ以外ならFalseを返します。
    ''' </summary>
    ''' <value>[True/False]</value>
    <Category("Jalnorex"), Description("現在自分が最終ページだったらTrue、それ以外ならFalseを返します。"), Browsable(False)>
    Public ReadOnly Property IsLastPage() As Boolean
        Get
            ' Asks the hosting form whether this page's Name is the last page. FindForm returning
            ' Nothing makes the member call throw, and a form of another type makes CType throw.
            Return CType(Me.FindForm, TreeInputBase).LastPageSerch(Me.Name)
        End Get
    End Property

    ''' <summary>
    ''' ファンクションコントロールの状態を変更できます。
    ''' </summary>
    <Category("Jalnorex"), Description("ファンクションコントロールの状態を変更できます。"), Browsable(False)>
    Public Property FunctionControler() As JalnorexFunctionControl
        Get
            ' Returning Nothing in the designer or before TreeBase is assigned keeps property
            ' grids and early callers from dereferencing a missing host.
            If Me.DesignMode OrElse Me.TreeBase Is Nothing Then Return Nothing
            Return Me.TreeBase.uclBaseFunction
        End Get
        Set(ByVal value As JalnorexFunctionControl)
            ' The setter has no such guard, so TreeBase must be assigned before this property is
            ' set.
            Me.TreeBase.uclBaseFunction = value
        End Set
    End Property

    ''' <summary>
    ''' ヘッダコントロールの状態を変更できます。
    ''' </summary>
    <Category("Jalnorex"), Description("ヘッダコントロールの状態を変更できます。"), Browsable(False)>
    Public Property HeaderControler() As JalnorexHeaderControl
        Get
            ' Same guard as FunctionControler: Nothing at design time or while TreeBase is unset.
            If Me.DesignMode OrElse Me.TreeBase Is Nothing Then Return Nothing
            Return Me.TreeBase.uclBaseHeader
        End Get
        Set(ByVal value As JalnorexHeaderControl)
            Me.TreeBase.uclBaseHeader = value
        End Set
    End Property

    ''' <summary>
    ''' ツリーコントロールの状態を変更できます。
    ''' </summary>
    <Category("Jalnorex"), Description("ツリーコントロールの状態を変更できます。"), Browsable(False)>
    Public Property TreeControler() As JalnorexTree
        Get
            ' Same guard again; the tree returned here belongs to TreeBase, while PageChanger
            ' reaches the tree through FindForm.
            If Me.DesignMode OrElse Me.TreeBase Is Nothing Then Return Nothing
            Return Me.TreeBase.treBase
        End Get
        Set(ByVal value As JalnorexTree)
            Me.TreeBase.treBase = value
        End Set
    End Property

    ''' <summary>
    ''' ステータスバーコントロールの状態を変更できます。
    ''' </summary>
    <Browsable(False)>
    <Category("Jalnorex"), Description("ステータスバーコントロールの状態を変更できます。")> _
    Public Property StatusBarControler As JalnorexStatusBar
        Get
            ' Same guard; the setter below likewise needs TreeBase to be assigned first.
            If Me.DesignMode OrElse Me.TreeBase Is Nothing Then Return Nothing
            Return TreeBase.JalnorexStatusBar1
        End Get
        Set(ByVal value As JalnorexStatusBar)
            TreeBase.JalnorexStatusBar1 = value
        End Set
    End Property

#End Region

#Region " オーバーライドメソッド " '====================================================

    ''' <summary>
    ''' クラスが次のページへ行く前に呼び出されます。
    ''' </summary>
    ''' <returns>Trueなら次へ進みます。</returns>
    Protected Friend Overridable Function PageBeforeSelect() As Boolean

    End Function

    ''' <summary>
    ''' クラスが次のページに行くときに呼び出されます。
    ''' </summary>
    Protected Friend Overridable Sub PageAfterSelect()

    End Sub

    ''' <summary>
    ''' クラスが自分自身を含む下位の単票コントロールを有効性チェックに呼び出されます
    ''' </summary>
    ''' <returns>Trueならエラーなし</returns>
    Protected Friend Overridable Function PageCheck() As Boolean

    End Function

    ''' <summary>
    ''' クラスが自分自身のデータを保存する場合に呼び出されます。
    ''' </summary>
    ''' <returns>Trueなら正常終了</returns>
    Protected Friend Overridable Function PageSave() As Boolean

    End Function
    ''' <summary>
    ''' Each handler below does nothing but re-raise the same-named event, so derived pages can
    ''' subscribe without holding a reference to the host.
    ''' </summary>
    Private Sub m_TreeBase_F1KeyDown() Handles m_TreeBase.F1KeyDown
        RaiseEvent F1KeyDown()
    End Sub
    Private Sub m_TreeBase_F2KeyDown() Handles m_TreeBase.F2KeyDown
        RaiseEvent F2KeyDown()
    End Sub
    Private Sub m_TreeBase_F3KeyDown() Handles m_TreeBase.F3KeyDown
        RaiseEvent F3KeyDown()
    End Sub
    Private Sub m_TreeBase_F4KeyDown() Handles m_TreeBase.F4KeyDown
        RaiseEvent F4KeyDown()
    End Sub
    Private Sub m_TreeBase_F5KeyDown() Handles m_TreeBase.F5KeyDown
        RaiseEvent F5KeyDown()
    End Sub
    Private Sub m_TreeBase_F6KeyDown() Handles m_TreeBase.F6KeyDown
        RaiseEvent F6KeyDown()
    End Sub
    Private Sub m_TreeBase_F7KeyDown() Handles m_TreeBase.F7KeyDown
        RaiseEvent F7KeyDown()
    End Sub
    Private Sub m_TreeBase_F8KeyDown() Handles m_TreeBase.F8KeyDown
        RaiseEvent F8KeyDown()
    End Sub
    Private Sub m_TreeBase_F9KeyDown() Handles m_TreeBase.F9KeyDown
        RaiseEvent F9KeyDown()
    End Sub
    Private Sub m_TreeBase_F10KeyDown() Handles m_TreeBase.F10KeyDown
        RaiseEvent F10KeyDown()
    End Sub
    Private Sub m_TreeBase_F11KeyDown() Handles m_TreeBase.F11KeyDown
        RaiseEvent F11KeyDown()
    End Sub
    Private Sub m_TreeBase_F12KeyDown() Handles m_TreeBase.F12KeyDown
        RaiseEvent F12KeyDown()
    End Sub
    Private Sub m_TreeBase_SF1KeyDown() Handles m_TreeBase.SF1KeyDown
        RaiseEvent SF1KeyDown()
    End Sub
    Private Sub m_TreeBase_SF2KeyDown() Handles m_TreeBase.SF2KeyDown
        RaiseEvent SF2KeyDown()
    End Sub
    Private Sub m_TreeBase_SF3KeyDown() Handles m_TreeBase.SF3KeyDown
        RaiseEvent SF3KeyDown()
    End Sub
    Private Sub m_TreeBase_SF4KeyDown() Handles m_TreeBase.SF4KeyDown
        RaiseEvent SF4KeyDown()
    End Sub
    Private Sub m_TreeBase_SF5KeyDown() Handles m_TreeBase.SF5KeyDown
        RaiseEvent SF5KeyDown()
    End Sub
    Private Sub m_TreeBase_SF6KeyDown() Handles m_TreeBase.SF6KeyDown
        RaiseEvent SF6KeyDown()
    End Sub
    Private Sub m_TreeBase_SF7KeyDown() Handles m_TreeBase.SF7KeyDown
        RaiseEvent SF7KeyDown()
    End Sub
    Private Sub m_TreeBase_SF8KeyDown() Handles m_TreeBase.SF8KeyDown
        RaiseEvent SF8KeyDown()
    End Sub
    Private Sub m_TreeBase_SF9KeyDown() Handles m_TreeBase.SF9KeyDown
        RaiseEvent SF9KeyDown()
    End Sub
    Private Sub m_TreeBase_SF10KeyDown() Handles m_TreeBase.SF10KeyDown
        RaiseEvent SF10KeyDown()
    End Sub
    Private Sub m_TreeBase_SF11KeyDown() Handles m_TreeBase.SF11KeyDown
        RaiseEvent SF11KeyDown()
    End Sub
    Private Sub m_TreeBase_SF12KeyDown() Handles m_TreeBase.SF12KeyDown
        RaiseEvent SF12KeyDown()
    End Sub

#End Region

    ''' <summary>
    ''' Load fires once, when the control is first shown, so initWidth and initHeight keep the size
    ''' from before any later resizing.
    ''' </summary>
    Private Sub TreePageBase_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        initHeight = Me.Height
        initWidth = Me.Width
        Me.btnAffirmation.ExecuteEnterClick = False
    End Sub

#Region " パブリックメソッド " '================================================================

    ''' <summary>
    ''' 次にどこへ移動させるかを指定できます。
    ''' </summary>
    ''' <param name="NodeKey">移動先を指定するキーワードを入力します。</param>
    Protected Sub PageChanger(ByVal NodeKey As String)
        ' The node is looked up by key twice: first to mark it selected, then to make it the
        ' active node. Both lookups go through the host form found by FindForm.
        CType(Me.FindForm, TreeInputBase).treBase.GetNodeByKey(NodeKey).Selected = True
        CType(Me.FindForm, TreeInputBase).treBase.ActiveNode = CType(Me.FindForm, TreeInputBase).treBase.GetNodeByKey(NodeKey)
    End Sub

    ''' <summary>
    ''' [ErrorFieldInfoCollection]で渡されたエラー箇所とエラーメッセージを
    ''' 該当する単票コントロールにメッセージを表示させます。
    ''' </summary>
    ''' <param name="ErrorCol">[ErrorFieldInfoCollection]を入力します。</param>
    Protected Sub SetErrorField(ByVal ErrorCol As Data.ErrorFieldInfoCollection)
        Dim errorControl As IJalnorexErrorControl
        Dim ed As Data.ErrorFieldInfoData
        Dim ctl As Object

        ' Entries are visited by index, so an empty collection shows nothing. For example, with
        ' Count 3 this visits indexes 0, 1 and 2.
        For iX As Integer = 0 To ErrorCol.Count - 1
            ed = ErrorCol.GetErrorFieldInfoData(iX)
            ' The field name is resolved under this page, so an entry naming a control outside the
            ' page finds nothing.
            ctl = UIUtil.FindControl(Me, ed.ErrorField)
            If ctl Is Nothing Then Continue For
            ' The interface is matched by its name string, so entries whose control cannot show
            ' errors are skipped silently instead of failing at the DirectCast below.
            If ctl.GetType().GetInterface("IJalnorexErrorControl") Is Nothing Then Continue For
            errorControl = DirectCast(ctl, IJalnorexErrorControl)
            errorControl.SetError(ed.ErrorMessageCaption, ed.ErrorMessageText)
        Next iX
    End Sub

    ''' <summary>
    ''' 子コントロールにエラーがあればクリアする
    ''' </summary>
    ''' <param name="HParent">親コントロール</param>
    Protected Sub ClearErrorField(ByVal HParent As System.Windows.Forms.Control)
        ' Walks the control tree depth-first from HParent. A text box inside a group box inside a
        ' panel is reached on the second recursive call.
        Dim errorControl As IJalnorexErrorControl
        For Each childControl As System.Windows.Forms.Control In HParent.Controls
            ' Only controls that implement the interface and currently report IsError are cleared;
            ' others are left alone.
            If childControl.GetType().GetInterface("IJalnorexErrorControl") IsNot Nothing Then
                errorControl = DirectCast(childControl, IJalnorexErrorControl)
                If errorControl.IsError Then
                    errorControl.ClearError()
                End If
            End If
            ' The recursion does not depend on the check above, so containers that are not error
            ' controls are still searched.
            If childControl.HasChildren = True Then
                ClearErrorField(childControl)
            End If
        Next
    End Sub

    ''' <summary>
    ''' 次のページへ移動します。
    ''' </summary>
    Protected Sub MoveNext()
        ' Delegates to the hosting form. Like PageChanger, it requires FindForm to return a
        ' TreeInputBase.
        CType(Me.FindForm, TreeInputBase).MoveNext()
    End Sub

    ''' <summary>
    ''' 前のページへ移動します。
    ''' </summary>
    Protected Sub MovePrevious()
        ' Mirrors MoveNext and carries the same requirement on the hosting form.
        CType(Me.FindForm, TreeInputBase).MovePrevious()
    End Sub

#End Region

End Class
