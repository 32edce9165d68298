' Provides a base UserControl for the pages of a tree-navigated input form of type TreeInputBase2.
' Function-key, Shift+function-key and move-button events raised by the host in m_TreeBase are
' re-raised as the page's own events, so a derived page can handle them without touching the host.
' The Controler properties expose the host's header, function bar, tree and status bar. The empty
' PageBeforeSelect, PageCheck and PageSave hooks return False until overridden. Navigation helpers
' and the last-page checks reach the host through FindForm, while the error helpers mark or clear
' controls that implement IJalnorexErrorControl.
Option Explicit On 

Imports Infragistics.Win
Imports Jalnorex.Pap05.Framework.Data
Imports System.Windows.Forms
Imports System.Drawing.Font
Imports Infragistics.Win.UltraWinStatusBar
Imports System.Drawing
Imports Jalnorex.Pap05.Framework.Library

<Jalnorex.Pap05.Framework.Library.Attribute.ClassVersionAttribute("3.10.0")> _
Public Class TreePageBase2
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Backing field for RaisePageSelect. Its initial False matches the DefaultValue attribute, so
    ''' the designer writes the property out only when it is set to True.
    ''' </summary>
    Dim m_RaisePageSelect As Boolean = False
    ''' <summary>
    ''' Becomes True the first time the page turns visible at run time. After that, VisibleChanged
    ''' returns before reaching its last step.
    ''' </summary>
    Dim IsLoad As Boolean = False

#Region "コンストラクタ"
    Public Sub New()
        MyBase.New()

        'この呼び出しは Windows フォーム デザイナで必要です。
        InitializeComponent()
    End Sub
#End Region

#Region "変数"

    '初期でのコントロールの幅・高さ
    Protected Friend initWidth As Integer = 0
    Protected Friend initHeight As Integer = 0

#End Region

#Region "デザイナコンポーネントの参照"
    ''' <summary>
    ''' Declared WithEvents so that the Handles clauses below bind to whatever host is stored here.
    ''' Assigning a new host through TreeBase moves all 26 forwarding handlers to it. While this
    ''' field is Nothing, the four Controler getters return Nothing.
    ''' </summary>
    Protected WithEvents m_TreeBase As TreeInputBase2
#End Region

#Region "イベント宣言"
    '▼▼ F1～F12 ▼▼
    '----------------------------------------------------------------------------------------------------'
    '[機能]: F1～F12キーが押されたときに発生します。
    '----------------------------------------------------------------------------------------------------'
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

    '▼▼ SF1～SF12 ▼▼
    '----------------------------------------------------------------------------------------------------'
    '[機能]: SF1～SF12キーが押されたときに発生します。
    '----------------------------------------------------------------------------------------------------'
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

    '▼▼ btnBaseMoveNext ▼▼
    '----------------------------------------------------------------------------------------------------'
    '[機能]: btnBaseMoveNextがクリックされたときに発生します。
    '----------------------------------------------------------------------------------------------------'
    Protected Friend Event Click_btnBaseMoveNext()

    '▼▼ btnBaseMovePrevious ▼▼
    '----------------------------------------------------------------------------------------------------'
    '[機能]: btnBaseMovePreviousがクリックされたときに発生します。
    '----------------------------------------------------------------------------------------------------'
    Protected Friend Event Click_btnBaseMovePrevious()

#End Region

#Region "プロパティ"

    ''' <summary>
    ''' Hidden from the property grid, so the host has to be assigned in code. Load dereferences
    ''' m_TreeBase at run time, so the assignment must happen before the page loads.
    ''' </summary>
    <System.ComponentModel.Browsable(False)> Public Property TreeBase() As TreeInputBase2
        Get
            Return m_TreeBase
        End Get
        Set(ByVal Value As TreeInputBase2)
            m_TreeBase = Value
        End Set
    End Property

    <System.ComponentModel.DefaultValue(False)> <System.ComponentModel.Category("Jalnorex")> <System.ComponentModel.Description("同じPageを持つノードに移動したときにPageBeforeSelectイベント、PageAfterSelectイベントを発生させる場合はTrue、発生させない場合はFalse。")> Public Property RaisePageSelect() As Boolean
        Get
            Return m_RaisePageSelect
        End Get
        Set(ByVal Value As Boolean)
            m_RaisePageSelect = Value
        End Set
    End Property

    ''' <summary>
    ''' Keeps no state of its own and reads and writes btnAffirmation.Visible directly.
    ''' Control.Visible reads False while any parent is hidden, so the getter can return False after
    ''' True was set if the page is not shown.
    ''' </summary>
    <System.ComponentModel.Description("確認ボタンを使用する場合はTrue、使用しない場合はFalse。")> <System.ComponentModel.Category("Jalnorex")> Public Property UseAffirmationButton() As Boolean
        Get
            Return Me.btnAffirmation.Visible
        End Get
        Set(ByVal Value As Boolean)
            Me.btnAffirmation.Visible = Value
        End Set
    End Property

    ''' <summary>
    ''' The host's LastPageSerch decides the answer from this page's Name. FindForm's Form is
    ''' converted implicitly because Option Strict is not on, so the page has to sit on a
    ''' TreeInputBase2 form.
    ''' </summary>
    <System.ComponentModel.Category("Jalnorex"), System.ComponentModel.Browsable(False), System.ComponentModel.Description("現在自分が最終ページだったらTrue、それ以外ならFalseを返します。")> Public ReadOnly Property IsLastPage() As Boolean
        Get
            Dim frm As TreeInputBase2 = Me.FindForm
            Return frm.LastPageSerch(Me.Name)

        End Get
    End Property

    ''' <summary>
    ''' The host decides using the key of the tree's active node. This needs TreeBase assigned, the
    ''' page outside design mode and an ActiveNode present, because TreeControler returns Nothing
    ''' otherwise. The tree comes from TreeBase, while the host is found through FindForm.
    ''' </summary>
    <System.ComponentModel.Category("Jalnorex"), System.ComponentModel.Browsable(False), System.ComponentModel.Description("現在自分が最終ページだったらTrue、それ以外ならFalseを返します。")> Public ReadOnly Property IsLastNode() As Boolean
        Get
            Dim frm As TreeInputBase2 = Me.FindForm
            Return frm.LastNodeSerch(Me.TreeControler.ActiveNode.Key)
        End Get
    End Property

    ''' <summary>
    ''' The getter returns Nothing in the designer or when no host is set. The setter has no such
    ''' guard and writes straight into TreeBase, so TreeBase must already be assigned. The three
    ''' Controler properties below follow the same pattern.
    ''' </summary>
    <System.ComponentModel.Browsable(False)> <System.ComponentModel.Category("Jalnorex")> <System.ComponentModel.Description("ファンクションコントロールの状態を変更できます。")> Public Property FunctionControler() As JalnorexFunctionControl
        Get
            If Me.DesignMode OrElse Me.TreeBase Is Nothing Then
                Return Nothing
            End If
            Return Me.TreeBase.uclBaseFunction
        End Get
        Set(ByVal Value As JalnorexFunctionControl)
            Me.TreeBase.uclBaseFunction = Value
        End Set
    End Property

    ''' <summary>
    ''' Maps to the host's uclBaseHeader, with the same design-time and Nothing guard on get only.
    ''' </summary>
    <System.ComponentModel.Browsable(False)> <System.ComponentModel.Category("Jalnorex")> <System.ComponentModel.Description("ヘッダコントロールの状態を変更できます。")> Public Property HeaderControler() As JalnorexHeaderControl
        Get
            If Me.DesignMode OrElse Me.TreeBase Is Nothing Then
                Return Nothing
            End If
            Return Me.TreeBase.uclBaseHeader
        End Get
        Set(ByVal Value As JalnorexHeaderControl)
            Me.TreeBase.uclBaseHeader = Value
        End Set
    End Property

    ''' <summary>
    ''' Maps to the host's treBase. IsLastNode reads its ActiveNode through this property.
    ''' </summary>
    <System.ComponentModel.Browsable(False)> <System.ComponentModel.Category("Jalnorex")> <System.ComponentModel.Description("ツリーコントロールの状態を変更できます。")> Public Property TreeControler() As JalnorexTree
        Get
            If Me.DesignMode OrElse Me.TreeBase Is Nothing Then
                Return Nothing
            End If
            Return Me.TreeBase.treBase
        End Get
        Set(ByVal Value As JalnorexTree)
            Me.TreeBase.treBase = Value
        End Set
    End Property

    ''' <summary>
    ''' Maps to the host's JalnorexStatusBar1, with the same guard on get only.
    ''' </summary>
    <System.ComponentModel.Browsable(False)> <System.ComponentModel.Category("Jalnorex")> <System.ComponentModel.Description("ステータスバーコントロールの状態を変更できます。")> Public Property StatusBarControler() As JalnorexStatusBar
        Get
            If Me.DesignMode OrElse Me.TreeBase Is Nothing Then
                Return Nothing
            End If
            Return Me.TreeBase.JalnorexStatusBar1
        End Get
        Set(ByVal Value As JalnorexStatusBar)
            Me.TreeBase.JalnorexStatusBar1 = Value
        End Set
    End Property

#End Region

#Region "外部メソッド"
    '----------------------------------------------------------------------------------------------------'
    '[機能] : ページ使用開始時に起動され、ページを処理利用可能かの判断を行う処理。
    '----------------------------------------------------------------------------------------------------'
    Protected Friend Overridable Function PageBeforeSelect() As Boolean

    End Function

    '----------------------------------------------------------------------------------------------------'
    '[機能] : ページ使用開始時に起動される処理。
    '----------------------------------------------------------------------------------------------------'
    Protected Friend Overridable Sub PageAfterSelect()

    End Sub

    '----------------------------------------------------------------------------------------------------'
    '[機能] : ページを保存する前に指定された項目が入力されているか判断する処理。
    '----------------------------------------------------------------------------------------------------'
    Protected Friend Overridable Function PageCheck() As Boolean

    End Function

    '----------------------------------------------------------------------------------------------------'
    '[機能] : ページの情報を保存する処理。
    '----------------------------------------------------------------------------------------------------'
    Protected Friend Overridable Function PageSave() As Boolean

    End Function

#End Region

#Region "内部メソッド"

    '--------------------------------------------------------------------------------'
    '[機能]: Baseでイベントが発生すればPageでもイベントを発生させる。
    '--------------------------------------------------------------------------------'
    '▼▼ F1～F12 ▼▼
    Private Sub m_TreeBase_F1KeyDown() Handles m_TreeBase.F1KeyDown
        ' Each forwarding handler re-raises the same-named event on the page. A derived page
        ' therefore writes Handles Me.F1KeyDown rather than subscribing to the host, and the
        ' handlers follow the host automatically when TreeBase changes.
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

    '▼▼ SF1～SF12 ▼▼
    Private Sub m_TreeBase_SF1KeyDown() Handles m_TreeBase.SF1KeyDown
        ' Shift+function-key events are forwarded the same way as the plain function keys above.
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

    ''' <summary>
    ''' The move-button clicks are forwarded as page events. The MoveNext and MovePrevious helpers
    ''' below are the way for a page to actually navigate.
    ''' </summary>
    Private Sub m_TreeBase_Click_btnBaseMoveNext() Handles m_TreeBase.Click_btnBaseMoveNext
        RaiseEvent Click_btnBaseMoveNext()
    End Sub

    Private Sub m_TreeBase_Click_btnBaseMovePrevious() Handles m_TreeBase.Click_btnBaseMovePrevious
        RaiseEvent Click_btnBaseMovePrevious()
    End Sub

    Private Sub TreePageBase_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' At design time the rest is skipped, because it reads the registry and dereferences
        ' m_TreeBase.
        If DesignMode Then
            Exit Sub
        End If

        ' A missing setting comes back as Nothing and is treated as "N". Any other value is
        ' trimmed and upper-cased, so " y " becomes "Y".
        Dim sizeflg As String = RegUtil.GetSettingString("UISizeDemo", Nothing)
        If sizeflg Is Nothing Then
            sizeflg = "N"
        Else
            sizeflg = sizeflg.Trim.ToUpper
        End If

        ' Either flag is enough to expand the page. For example, a setting of "y " turns into "Y"
        ' and expands the page even when the host's IsExpansion is False.
        If m_TreeBase.IsExpansion OrElse sizeflg = "Y" Then
            SizeChangeController.FormExpansion(Me, TreeBase.UserContext)
        End If

        ' The size is captured after any expansion, so initHeight and initWidth hold the expanded
        ' size rather than the designer size.
        initHeight = Height
        initWidth = Width
        ' These two button settings are applied on every load, which replaces whatever the
        ' designer set for them.
        btnAffirmation.ExecuteEnterClick = False
        btnAffirmation.MoveShiftEnter = True
    End Sub

    '-------------------------------------------------------------------------------------------'
    '   機能：指定されたノードキーと一致するノードへ移動する
    '   引数：NodeKey　-> 移動先のノードキーコード
    '---------------------------------------------------------------------------------------------'
    Protected Sub PageChanger(ByVal NodeKey As String)
        ' Works from the form found by FindForm, not from TreeBase. With an empty tree the method
        ' returns without doing anything. Otherwise the node is looked up by key twice, first to
        ' mark it selected and then to make it the active node.
        Dim frm As TreeInputBase2 = Me.FindForm
        If frm.treBase.GetNodeCount(True) = 0 Then
            Exit Sub
        End If
        frm.treBase.GetNodeByKey(NodeKey).Selected = True
        frm.treBase.ActiveNode = frm.treBase.GetNodeByKey(NodeKey)
    End Sub

    ''' <summary>
    ''' Walks the collection by index from 0 to Count-1, so an empty collection changes nothing.
    ''' Each ErrorField is resolved by UIUtil.FindControl from this page, and the matching control
    ''' receives both the caption and the text.
    ''' </summary>
    Protected Sub SetErrorField(ByVal ErrorCol As ErrorFieldInfoCollection)

        Dim intI As Integer
        For intI = 0 To ErrorCol.Count - 1
            Dim objErrorInfo As ErrorFieldInfoData = ErrorCol.GetErrorFieldInfoData(intI)
            Dim objControl As Object
            objControl = UIUtil.FindControl(Me, objErrorInfo.ErrorField)
            ' Matching is by interface name. A field name that finds no control, or that finds a
            ' control without IJalnorexErrorControl, is skipped silently.
            If Not objControl Is Nothing AndAlso Not objControl.GetType().GetInterface("IJalnorexErrorControl") Is Nothing Then

                Dim objErrControl As IJalnorexErrorControl
                objErrControl = CType(objControl, IJalnorexErrorControl)
                objErrControl.SetError(objErrorInfo.ErrorMessageCaption, objErrorInfo.ErrorMessageText)
            End If
        Next intI

    End Sub

    ''' <summary>
    ''' A depth-first walk of HParent.Controls. ClearError is called only on controls whose IsError
    ''' is True. Every control that has children is descended into, even when it is itself an error
    ''' control. For example, an error textbox inside a panel inside a group box is reached through
    ''' two recursive calls.
    ''' </summary>
    Protected Sub ClearErrorField(ByVal HParent As Control)
        Dim objControler As IJalnorexErrorControl
        For Each objC As Control In HParent.Controls
            If Not objC.GetType.GetInterface("IJalnorexErrorControl") Is Nothing Then
                objControler = CType(objC, IJalnorexErrorControl)
                If objControler.IsError Then
                    objControler.ClearError()
                End If
            End If
            If objC.HasChildren Then
                ClearErrorField(objC)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Delegates to the host form found by FindForm, so the page must be placed on a
    ''' TreeInputBase2.
    ''' </summary>
    Protected Sub MoveNext()
        Dim frm As TreeInputBase2 = Me.FindForm
        frm.MoveNext()
    End Sub

    ''' <summary>
    ''' Delegates to the host form's MovePrevious in the same way as MoveNext.
    ''' </summary>
    Protected Sub MovePrevious()
        Dim frm As TreeInputBase2 = Me.FindForm
        frm.MovePrevious()
    End Sub

    '-------------------------------------------------------------------------------------------'
    '
    '   見えるようになった時にフォーカスをセットする。
    '
    '---------------------------------------------------------------------------------------------'
    Private Sub TreePageBase2_VisibleChanged(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.VisibleChanged
        ' Only the first run-time change to visible gets past the three checks. Hiding the page,
        ' or showing it again later, leaves IsLoad as it is.
        If DesignMode Then
            Exit Sub
        End If
        If Not Visible Then
            Exit Sub
        End If
        If IsLoad Then
            Exit Sub
        End If
        IsLoad = True

    End Sub

#End Region

End Class
