' Wraps a lookup guide popup for tax-related entry as a designer component. It watches one target
' input (a plain control, a Sheet cell or a MultiRowSheet cell), opens a JalnorexGuideFormELtax
' beside it, and passes the user's choice back through the GuideClose and AddGuide events. When
' IsViewConnect is set, focus entering the target calls DisplayGuide. DisplayGuide reads the
' current text and an optional narrowing value, records the target's screen rectangle and creates
' the guide form. Typing and Up/Down keys in the target are forwarded to the open form, and
' leaving the target, OK or cancel closes it through DeleteGuide. Only one guide form exists at a
' time, held in m_GuideForm, and m_CloseRaised decides whether the form's own Closed event still
' has to report the close.
Imports System.ComponentModel
Imports GrapeCity.Win.ElTabelle
Imports Jalnorex.Pap05.Framework.Data

''' <summary>
''' Derives from Component so it can sit in a form's component tray and have its Jalnorex-category
''' properties set in the designer; it draws nothing itself and only drives the separate guide form.
''' </summary>
Public Class JalnorexGuideELtax
    Inherits System.ComponentModel.Component

#Region ""
    ' 変更日         変更理由
    ' +------------+----------------------------+
    ' | 2006/10/06 | 新規作成                   |
    ' +------------+----------------------------+
#End Region

    ''' <summary>
    ''' 使用していない変数
    ''' </summary>
    ''' <remarks></remarks>
    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
    End Sub

    ''' <summary>
    ''' InitializeComponent is empty, so construction leaves every field at its type default:
    ''' GuidePosition is AutoPosition, the flags are False, and the string properties are Nothing
    ''' regardless of their DefaultValue attributes.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows.Forms Component Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
    End Sub

    ''' <summary>
    ''' Adding itself to the container lets the container dispose this component together with its
    ''' other components; Container must not be Nothing, because Add is called on it directly.
    ''' </summary>
    Public Sub New(ByVal Container As System.ComponentModel.IContainer)
        MyClass.New()

        'Required for Windows.Forms Class Composition Designer support
        Container.Add(Me)
    End Sub

    ''' <summary>
    ''' Releases the designer container only when called with disposing True; the guide form in
    ''' m_GuideForm is not disposed here, because DeleteGuide is what disposes it.
    ''' </summary>
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

#Region "Field"
    ''' <summary>
    ''' 列挙体 ガイドの表示位置
    ''' </summary>
    ''' <remarks></remarks>
    Public Enum GuidePos
        ''' <summary>
        ''' Has the value zero, so a newly created component starts at AutoPosition until
        ''' GuidePosition is assigned.
        ''' </summary>
        AutoPosition = 0
        ''' <summary>
        ''' Values 1 to 4 combine a horizontal and a vertical side, and values 5 to 10 combine top
        ''' or bottom with left, middle or right alignment.
        ''' </summary>
        RightDown = 1
        RightUp = 2
        LeftDown = 3
        LeftUp = 4
        TopLeft = 5
        TopMiddle = 6
        TopRight = 7
        BottomLeft = 8
        BottomMiddle = 9
        BottomRight = 10
    End Enum

    ''' <summary>
    ''' ガイドの行データ
    ''' </summary>
    ''' <remarks></remarks>
    Public Structure GuideRowData
        ''' <summary>
        ''' A default GuideRowData, such as the one sent on cancel, has all four strings set to
        ''' Nothing, so GuideClose handlers must accept Nothing in every field.
        ''' </summary>
        Public Name As String
        Public Code As String
        ''' <summary>
        ''' NarrowName and NarrowCode describe the narrowing-condition side of a row, next to Name
        ''' and Code for the row itself.
        ''' </summary>
        Public NarrowName As String
        Public NarrowCode As String
    End Structure
#End Region

    ''' <summary>
    ''' ガイドが閉じられたときに発生
    ''' </summary>
    ''' <param name="SelectData">選択行の情報</param>
    ''' <param name="IsOKClose">OKで閉じられたら True、キャンセルされたら False</param>
    ''' <remarks>
    ''' エスケープキーやクローズボタン操作によってガイドが閉じられた場合は発生しません
    ''' </remarks>
    Public Event GuideClose(ByVal SelectData As GuideRowData, ByVal IsOKClose As Boolean)
    ''' <summary>
    ''' 追加ガイドで新規行が追加されたときに発生
    ''' </summary>
    ''' <param name="AddText">新規行の値</param>
    ''' <param name="SelectData">選択行の情報（Codeはnullが返される）</param>
    Public Event AddGuide(ByVal AddText As String, ByVal SelectData As GuideRowData)

#Region "Property"
#Region " Private Fields "
    ''' <summary>
    ''' ガイドを表示する親Form
    ''' </summary>
    ''' <remarks></remarks>
    Private WithEvents m_ParentForm As FormBase

    ''' <summary>
    ''' ガイドフォーム
    ''' </summary>
    ''' <remarks></remarks>
    Private WithEvents m_GuideForm As JalnorexGuideFormELtax

    ''' <summary>
    ''' 入力内容を反映するコントロール
    ''' </summary>
    ''' <remarks></remarks>
    Private WithEvents m_TargetControl As System.Windows.Forms.Control

    ''' <summary>
    ''' 入力内容を反映するMultiRowSheet
    ''' </summary>
    ''' <remarks></remarks>
    Private WithEvents m_TargetMRowSheet As MultiRowSheet

    ''' <summary>
    ''' 入力内容を反映するSheet
    ''' </summary>
    ''' <remarks></remarks>
    Private WithEvents m_TargetWorkSheet As Sheet

    ''' <summary>
    ''' 絞込条件と連動するコントロール
    ''' </summary>
    ''' <remarks></remarks>
    Private WithEvents m_NarrowControl As System.Windows.Forms.Control

    ''' <summary>
    ''' 絞込条件と連動するMultiRowSheet
    ''' </summary>
    ''' <remarks></remarks>
    Private WithEvents m_NarrowMRowSheet As MultiRowSheet

    ''' <summary>
    ''' 絞込条件と連動するSheet
    ''' </summary>
    ''' <remarks></remarks>
    Private WithEvents m_NarrowWorkSheet As Sheet
#End Region

    ''' <summary>
    ''' ガイドに与えるビュー名
    ''' </summary>
    ''' <remarks></remarks>
    Private m_GuideViewName As String
    ''' <summary>
    ''' ガイドに与えるビュー名を取得・設定します
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <Category("Jalnorex"), _
    DefaultValue(""), _
    Description("入力ガイドに与えるビューテーブル名を取得 または設定します。")> _
    Public Property GuideViewName() As String
        Get
            Return m_GuideViewName
        End Get
        Set(ByVal Value As String)
            ' GetGuideViewData passes this to the gateway as the view table name; it holds Nothing
            ' until it is assigned.
            m_GuideViewName = Value

        End Set
    End Property
    ''' <summary>
    ''' 入力内容を反映するコントロールの親Form
    ''' </summary>
    ''' <remarks></remarks>
    <Category("Jalnorex"), _
    Description("親フォームを指定します。")> _
    Public Property ParentForm() As FormBase
        Get
            Return m_ParentForm
        End Get
        Set(ByVal Value As FormBase)
            ' Must be set before DisplayGuide, which throws when it is Nothing. It also supplies
            ' UserContext to GetGuideViewData, gets focus when the guide opens, and is repainted
            ' and activated when DeleteGuide closes it.
            m_ParentForm = Value
        End Set
    End Property
    ''' <summary>
    ''' ShouldSerialize and Reset follow the designer naming convention: the reference is written
    ''' into designer code only while it is set, and Reset clears it from the property grid.
    ''' </summary>
    Private Function ShouldSerializeParentForm() As Boolean
        Return Not (m_ParentForm Is Nothing)
    End Function
    Private Sub ResetParentForm()
        m_ParentForm = Nothing
    End Sub

    ''' <summary>
    ''' ガイドのタイトル
    ''' </summary>
    ''' <remarks></remarks>
    Private m_GuideTitle As String
    ''' <summary>
    ''' ガイドのタイトルを取得・設定します
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <Description("入力ガイドのタイトルバーに表示する内容を取得 または設定します。"), _
    DefaultValue(""), _
    Category("Jalnorex")> _
    Public Property GuideTitle() As String
        Get
            Return m_GuideTitle
        End Get
        Set(ByVal Value As String)
            m_GuideTitle = Value
        End Set
    End Property

    ''' <summary>
    ''' 表示位置
    ''' </summary>
    ''' <remarks></remarks>
    Private m_GuidePosition As GuidePos
    ''' <summary>
    ''' ガイドの表示位置を取得・設定します
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <Category("Jalnorex"), _
    Description("入力ガイドの表示位置を取得 または設定します。"), _
    DefaultValue(GetType(GuidePos), "AutoPotision")> _
    Public Property GuidePosition() As GuidePos
        Get
            Return m_GuidePosition
        End Get
        Set(ByVal Value As GuidePos)
            ' Only stored here; this class never reads it. Any placement based on it happens in
            ' the guide form, which receives this component in its constructor.
            m_GuidePosition = Value
        End Set
    End Property
    ''' <summary>
    ''' ガイドを表示するControl
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <Category("Jalnorex"), _
    Description("入力内容を入力ガイドの選択に反映させるコントロールを取得 または設定します。")> _
    Public Property TargetControl() As System.Windows.Forms.Control

        Get
            Return m_TargetControl
        End Get
        Set(ByVal Value As System.Windows.Forms.Control)
            ' Takes precedence over both sheets in IsExcuteTargetEvent and when DisplayGuide
            ' measures the target. Because the field is WithEvents, assigning a new control moves
            ' the Enter, Leave, TextChanged and KeyDown handlers to that control.
            m_TargetControl = Value
        End Set
    End Property
    ''' <summary>
    ''' Same designer serialize and reset convention as ParentForm.
    ''' </summary>
    Private Function ShouldSerializeTargetControl() As Boolean
        Return Not (m_TargetControl Is Nothing)
    End Function
    Private Sub ResetTargetControl()
        m_TargetControl = Nothing
    End Sub

    ''' <summary>
    ''' ガイドを表示するMultiRowSheet
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <Description("入力内容を入力ガイドの選択に反映させるMultiRowSheetを取得 または設定します。"), _
    Category("Jalnorex")> _
    Public Property TargetMRowSheet() As MultiRowSheet
        Get
            Return m_TargetMRowSheet
        End Get
        Set(ByVal Value As MultiRowSheet)
            ' This is the lowest-priority target: its handlers act only while both TargetControl
            ' and TargetWorkSheet are Nothing.
            m_TargetMRowSheet = Value
        End Set
    End Property
    Private Function ShouldSerializeTargetMRowSheet() As Boolean
        Return Not (m_TargetMRowSheet Is Nothing)
    End Function
    Private Sub ResetTargetMRowSheet()
        m_TargetMRowSheet = Nothing
    End Sub

    ''' <summary>
    ''' ガイドを表示するMultiRowSheet内の位置
    ''' </summary>
    ''' <remarks></remarks>
    Private m_TargetMRowSheetPosition As MPosition
    ''' <summary>
    ''' ガイドを表示するMultiRowSheet内の位置を取得・設定します
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <Description("入力内容を入力ガイドの選択に反映させるMultiRowSheet内のセルの位置を取得 または設定します。"), _
    Category("Jalnorex")> _
    Public Property TargetMRowSheetPosition() As MPosition
        Get
            Return m_TargetMRowSheetPosition
        End Get
        Set(ByVal Value As MPosition)
            ' Marks the single MultiRowSheet cell the guide serves. Enter, leave, key and text
            ' handlers require ActivePosition to equal this value, and DisplayGuide() reads the
            ' initial text from it using MRow, Column and Row.
            m_TargetMRowSheetPosition = Value

        End Set
    End Property

    ''' <summary>
    ''' ガイドを表示するSheet
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <Description("入力内容を入力ガイドの選択に反映させるSheetを取得 または設定します。"), _
    Category("Jalnorex")> _
    Public Property TargetWorkSheet() As Sheet
        Get
            Return m_TargetWorkSheet
        End Get
        Set(ByVal Value As Sheet)
            ' This is the middle-priority target: IsExcuteTargetEvent ignores it whenever
            ' TargetControl is set.
            m_TargetWorkSheet = Value
        End Set
    End Property
    Private Function ShouldSerializeTargetWorkSheet() As Boolean
        Return Not (m_TargetWorkSheet Is Nothing)
    End Function
    Private Sub ResetTargetWorkSheet()
        m_TargetWorkSheet = Nothing
    End Sub
    ''' <summary>
    ''' ガイドを表示するSheet内の位置
    ''' </summary>
    ''' <remarks></remarks>
    Private m_TargetWorkSheetPosition As Position
    ''' <summary>
    ''' ガイドを表示するSheet内の位置を取得・設定します
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <Description("入力内容を入力ガイドの選択に反映させるSheetを内のセル取得 または設定します。"), _
    Category("Jalnorex")> _
    Public Property TargetWorkSheetPosition() As Position
        Get
            Return m_TargetWorkSheetPosition
        End Get
        Set(ByVal Value As Position)
            ' Restricts the Sheet handlers to one cell in the same way; DisplayGuide() indexes the
            ' sheet by Column first, then Row.
            m_TargetWorkSheetPosition = Value

        End Set
    End Property

    ''' <summary>
    ''' ガイドを表示するコントロールのサイズ
    ''' </summary>
    ''' <remarks></remarks>
    Private m_TargetRect As System.Drawing.Rectangle

    ''' <summary>
    ''' ガイドを表示するコントロールのサイズを取得します
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <Browsable(False)> _
    Public ReadOnly Property TargetRect() As System.Drawing.Rectangle
        Get
            ' Holds the screen-coordinate rectangle recorded by the latest DisplayGuide that
            ' reached the measuring step. It is Empty before any guide has been shown and is not
            ' cleared when the guide closes.
            Return m_TargetRect
        End Get
    End Property

    ''' <summary>
    ''' 絞込条件を行うかのフラグ
    ''' </summary>
    ''' <remarks></remarks>
    Private m_IsNarrow As Boolean
    ''' <summary>
    ''' 絞込条件を行うかを取得・設定します
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <Description("入力ガイドの絞込条件を使用するかを取得 または設定します。"), _
    DefaultValue(False), _
    Category("Jalnorex")> _
    Public Property IsNarrow() As Boolean
        Get
            Return m_IsNarrow
        End Get
        Set(ByVal Value As Boolean)
            ' When True, DisplayGuide reads the narrowing text from a Narrow source, and
            ' GetGuideViewData passes the flag to the gateway query.
            m_IsNarrow = Value
        End Set
    End Property

    ''' <summary>
    ''' 絞込条件と連動するコントロールの取得・設定
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <Category("Jalnorex"), _
    Description("入力ガイドの絞込条件と連動するコントロールを取得 または設定します。")> _
    Public Property NarrowControl() As System.Windows.Forms.Control
        Get
            Return m_NarrowControl
        End Get
        Set(ByVal Value As System.Windows.Forms.Control)
            ' DisplayGuide checks narrowing sources in the order NarrowControl, NarrowMRowSheet,
            ' then NarrowWorkSheet; the target order is different, with the Sheet ahead of the
            ' MultiRowSheet.
            m_NarrowControl = Value
        End Set
    End Property
    Private Function ShouldSerializeNarrowControl() As Boolean
        Return Not (m_NarrowControl Is Nothing)
    End Function
    Private Sub ResetNarrowControl()
        m_NarrowControl = Nothing
    End Sub

    ''' <summary>
    ''' 絞込条件と連動するMultiRowSheetの取得・設定
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <Description("入力ガイドの絞込条件と連動するMultiRowSheetを取得 または設定します。"), _
    Category("Jalnorex")> _
    Public Property NarrowMRowSheet() As MultiRowSheet
        Get
            Return m_NarrowMRowSheet
        End Get
        Set(ByVal Value As MultiRowSheet)
            m_NarrowMRowSheet = Value
        End Set
    End Property
    Private Function ShouldSerializeNarrowMRowSheet() As Boolean
        Return Not (m_NarrowMRowSheet Is Nothing)
    End Function
    Private Sub ResetNarrowMRowSheet()
        m_NarrowMRowSheet = Nothing
    End Sub

    ''' <summary>
    ''' 絞込条件と連動するMultiRowSheet内の位置
    ''' </summary>
    ''' <remarks></remarks>
    Private m_NarrowMRowSheetPosition As MPosition
    ''' <summary>
    ''' 絞込条件と連動するMultiRowSheet内の位置を取得・設定します
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <Description("入力ガイドの絞込条件と連動するMultiRowSheet内のセルの位置を取得 または設定します。"), _
    Category("Jalnorex")> _
    Public Property NarrowMRowSheetPosition() As MPosition
        Get
            Return m_NarrowMRowSheetPosition
        End Get
        Set(ByVal Value As MPosition)
            ' Used as the MultiRowSheet index in one piece when the narrowing text is read,
            ' whereas the Sheet variant passes Column and Row separately.
            m_NarrowMRowSheetPosition = Value
        End Set
    End Property

    ''' <summary>
    ''' 絞込条件と連動するSheetの取得・設定
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <Description("入力内容を入力ガイドの選択に反映させるSheetを取得 または設定します。"), _
    Category("Jalnorex")> _
     Public Property NarrowWorkSheet() As Sheet
        Get
            Return m_NarrowWorkSheet
        End Get
        Set(ByVal Value As Sheet)
            m_NarrowWorkSheet = Value
        End Set
    End Property
    Private Function ShouldSerializeNarrowWorkSheet() As Boolean
        Return Not (m_NarrowWorkSheet Is Nothing)
    End Function
    Private Sub ResetNarrowWorkSheet()
        m_NarrowWorkSheet = Nothing
    End Sub


    ''' <summary>
    ''' 絞込条件と連動するSheet内の位置
    ''' </summary>
    ''' <remarks></remarks>
    Private m_NarrowWorkSheetPosition As Position

    ''' <summary>
    ''' 絞込条件と連動するSheet内の位置を取得・設定します
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <Description("入力内容を入力ガイドの選択に反映させるSheet内のセルを取得 または設定します。"), _
   Category("Jalnorex")> _
   Public Property NarrowWorkSheetPosition() As Position
        Get
            Return m_NarrowWorkSheetPosition
        End Get
        Set(ByVal Value As Position)
            ' DisplayGuide indexes the narrowing sheet by this value's Column and then its Row.
            m_NarrowWorkSheetPosition = Value
        End Set
    End Property

    ''' <summary>
    ''' 	ガイドの絞込条件データーグリッドの値を固定するか
    ''' </summary>
    ''' <remarks></remarks>
    Private m_NarrowLock As Boolean

    ''' <summary>
    ''' 	ガイドの絞込条件データーグリッドの値を固定するかを取得・設定します
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <Description("入力ガイドの絞込条件リストを固定するかを取得 または設定します。"), _
    Category("Jalnorex"), _
    DefaultValue(False)> _
     Public Property NarrowLock() As Boolean
        Get
            Return m_NarrowLock
        End Get
        Set(ByVal Value As Boolean)
            m_NarrowLock = Value
        End Set
    End Property

    ''' <summary>
    ''' 追加ガイド機能を使用するかを示す値
    ''' </summary>
    ''' <remarks></remarks>
    Private m_AddGuide As Boolean

    ''' <summary>
    ''' ガイドの追加ガイド機能を使用するかを設定します
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <DefaultValue(False), _
    Description("入力ガイドのガイド登録機能を使用するかを取得 または設定します。"), _
    Category("Jalnorex")> _
     Public Property IsAddGuide() As Boolean
        Get
            Return m_AddGuide
        End Get
        Set(ByVal Value As Boolean)
            m_AddGuide = Value
        End Set
    End Property

    ''' <summary>
    ''' ガイドの画面サイズ
    ''' </summary>
    ''' <remarks></remarks>
    Private m_GuideSize As System.Drawing.Size

    ''' <summary>
    ''' ガイドの画面サイズを取得・設定します
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <Description("入力ガイドの画面サイズを取得 または設定します。"), _
    Category("Jalnorex")> _
     Public Property GuideSize() As System.Drawing.Size
        Get
            Return m_GuideSize
        End Get
        Set(ByVal Value As System.Drawing.Size)
            m_GuideSize = Value
        End Set
    End Property

    ''' <summary>
    ''' ガイドのコード欄の列幅
    ''' </summary>
    ''' <remarks></remarks>
    Private m_GridCodeWidth As Integer

    ''' <summary>
    ''' ガイドのコード欄の列幅を取得・設定します
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <DefaultValue(0), _
    Description("入力ガイドのコード欄の列の幅を取得 または設定します。"), _
    Category("Jalnorex")> _
     Public Property GridCodeWidth() As Integer
        Get
            Return m_GridCodeWidth
        End Get
        Set(ByVal Value As Integer)
            m_GridCodeWidth = Value
        End Set
    End Property

    ''' <summary>
    ''' ガイドの名称欄の列幅
    ''' </summary>
    ''' <remarks></remarks>
    Private m_GridNameWidth As Integer

    ''' <summary>
    ''' ガイドの名称欄の列幅を取得・設定します
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <DefaultValue(0), _
    Description("入力ガイドの名称欄の列の幅を取得 または設定します。"), _
    Category("Jalnorex")> _
     Public Property GridNameWidth() As Integer
        Get
            Return m_GridNameWidth
        End Get
        Set(ByVal Value As Integer)
            m_GridNameWidth = Value
        End Set
    End Property

    ''' <summary>
    ''' ガイド表示時にビューテーブルから値を取得するフラグ
    ''' </summary>
    ''' <remarks></remarks>
    Private m_IsViewConnect As Boolean

    ''' <summary>
    ''' ガイド表示時にビューテーブルから値を取得するフラグを取得・設定します
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <DefaultValue(False), _
    Description("ガイド表示時にビューテーブルから情報を取得する場合True、取得しない場合False"), _
    Category("Jalnorex")> _
    Public Property IsViewConnect() As Boolean
        Get
            Return m_IsViewConnect
        End Get
        Set(ByVal Value As Boolean)
            ' Gates every automatic opening: the Enter and EnteredCell handlers call DisplayGuide
            ' only when this is True. With False the guide opens only through an explicit
            ' DisplayGuide call.
            m_IsViewConnect = Value
        End Set
    End Property

    ''' <summary>
    ''' 税目区分
    ''' </summary>
    ''' <remarks></remarks>
    Private _ZeimokuKbn As String

    ''' <summary>
    ''' 税目区分を設定、取得する
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <Category("Jalnorex"), _
    DefaultValue(""), _
    Description("税目区分を取得 または設定します。")> _
    Public Property ZeimokuKbn() As String
        Get
            Return _ZeimokuKbn
        End Get
        Set(ByVal Value As String)
            ' Copied onto the guide form right after DisplayGuide creates it, as are
            ' ChihoKokyoCode and IsDssNofu.
            _ZeimokuKbn = Value
        End Set
    End Property

    ''' <summary>
    ''' 地方公共団体コード
    ''' </summary>
    ''' <remarks></remarks>
    Private _ChihoKokyoCode As String

    ''' <summary>
    ''' 地方公共団体コードを設定、取得する
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <Category("Jalnorex"), _
    DefaultValue(""), _
    Description("地方公共団体コードを取得 または設定します。")> _
    Public Property ChihoKokyoCode() As String
        Get
            Return _ChihoKokyoCode
        End Get
        Set(ByVal Value As String)
            _ChihoKokyoCode = Value
        End Set
    End Property

    ''' <summary>
    ''' 電子申告地方税納付フラグ
    ''' </summary>
    ''' <remarks></remarks>
    Private _IsDssNofu As Boolean

    ''' <summary>
    ''' 電子申告地方税納付フラグを設定、取得する
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <Category("Jalnorex"), _
    DefaultValue(False), _
    Description("電子申告地方税納付の場合True、それ以外の場合False")> _
    Public Property IsDssNofu() As Boolean
        Get
            Return _IsDssNofu
        End Get
        Set(ByVal Value As Boolean)
            _IsDssNofu = Value
        End Set
    End Property

#End Region


#Region "処理"
    ''' <summary>
    ''' 特定のコントロールからのイベントであるかを検証
    ''' </summary>
    ''' <param name="HandleControl">検証するコントロール</param>
    ''' <returns>処理判定</returns>
    ''' <remarks></remarks>
    Private Function IsExcuteTargetEvent(ByVal HandleControl As Object) As Boolean
        ' Decides whether the object is the winning target, in the order TargetControl,
        ' TargetWorkSheet, TargetMRowSheet. For example, when both a control and a Sheet are
        ' assigned, passing the Sheet returns False, so Sheet events are ignored. Nothing is
        ' rejected first; otherwise an unset TargetControl would match a Nothing argument.
        If (HandleControl Is Nothing) Then
            Return False
        ElseIf HandleControl Is m_TargetControl Then
            'TargetControl
            Return True
        ElseIf (HandleControl Is m_TargetWorkSheet) Then
            'SheetTargetControlプロパティ優先
            Return m_TargetControl Is Nothing
        ElseIf (HandleControl Is m_TargetMRowSheet) Then
            'Sheetプロパティ優先
            Return m_TargetControl Is Nothing And m_TargetWorkSheet Is Nothing
        Else
            ' Any other object is rejected, including a sheet or control that has since been
            ' replaced in a property.
            Return False
        End If
    End Function

    ''' <summary>
    ''' TargetControlにFocusが来たら、ガイドを表示
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub m_TargetControl_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles m_targetControl.Enter
        ' Passes the control's current text, so the guide starts filtered by whatever is already
        ' typed.
        If m_IsViewConnect = True Then
            Me.DisplayGuide(m_targetControl.Text)
        End If
    End Sub


    ''' <summary>
    ''' TargetWorkSheetのフォーカスを取得し、ガイドを表示する
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub m_TargetWorkSheet_EnteredCell(ByVal sender As Object, ByVal e As System.EventArgs) Handles m_TargetWorkSheet.EnteredCell
        If m_IsViewConnect = True Then
            ' EnteredCell fires for every cell the user moves into; DiplayGuideForWorkSheet limits
            ' the action to the configured cell.
            Me.DiplayGuideForWorkSheet()
        End If
    End Sub
    ''' <summary>
    ''' TargetWorkSheetにフォーカスが移動してきた場合
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub m_TargetWorkSheet_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles m_TargetWorkSheet.Enter
        If m_IsViewConnect = True Then
            ' Focus reaching the sheet goes through the same check, so the guide can also open
            ' when focus returns to a sheet whose active cell is already the configured one.
            Me.DiplayGuideForWorkSheet()
        End If
    End Sub

    ''' <summary>
    ''' ガイドの表示処理
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub DiplayGuideForWorkSheet()
        ' Both conditions must hold: the sheet must be the winning target and its active cell must
        ' be exactly TargetWorkSheetPosition. If a guide is already open, DisplayGuide returns
        ' early, so Enter followed by EnteredCell does not create a second form.
        If (IsExcuteTargetEvent(m_targetWorkSheet)) And m_targetWorkSheet.ActivePosition.Equals(m_targetWorkSheetPosition) Then
            Me.DisplayGuide(m_TargetWorkSheet.ActiveCell.Text)
        End If

    End Sub

    ''' <summary>
    ''' TargetMRowSheetのフォーカスを取得し、ガイドを表示する
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub m_TargetMRowSheet_EnteredCell(ByVal sender As Object, ByVal e As System.EventArgs) Handles m_TargetMRowSheet.EnteredCell
        If m_IsViewConnect = True Then
            Me.DiplayGuideForMRowSheet()
        End If
    End Sub

    ''' <summary>
    ''' TargetMRowSheetにフォーカスが移動してきた場合
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub m_TargetMRowSheet_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles m_TargetMRowSheet.Enter
        If m_IsViewConnect = True Then
            Me.DiplayGuideForMRowSheet()
        End If
    End Sub

    ''' <summary>
    ''' ガイドの表示処理
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub DiplayGuideForMRowSheet()
        ' Same check for the MultiRowSheet, comparing MPosition values, which also include the
        ' MRow.
        If (IsExcuteTargetEvent(m_TargetMRowSheet)) And m_targetMRowSheet.ActivePosition.Equals(m_TargetMRowSheetPosition) Then
            Me.DisplayGuide(m_TargetMRowSheet.ActiveCell.Text)
        End If
    End Sub

    ''' <summary>
    ''' Set True by every path in this class that raises GuideClose itself, and reset to False just
    ''' before a new guide form is created. m_GuideForm_Closed raises its own cancelling GuideClose
    ''' only while this is False.
    ''' </summary>
    Private m_CloseRaised As Boolean
    ''' <summary>
    ''' TargetControlからフォーカスが離れたら、ガイドを閉じる
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub m_TargetControl_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles m_TargetControl.Leave
        'TargetControlからのLeave以外の時にガイドが閉じている場合
        If m_GuideForm Is Nothing Then
            ' Nothing to close: the guide was never opened, or OK, cancel or the form's Closed
            ' event has already cleared it.
            Exit Sub
        Else
            Dim closeData As JalnorexGuideELtax.GuideRowData
            Dim isHighlighted As Boolean
            'CloseイベントをraiseしないCloseの処理
            'Dispose()のフラグを立てておく
            m_CloseRaised = True
            ' The selection and highlight state must be read before DeleteGuide, which disposes
            ' the form and sets m_GuideForm to Nothing. KeepHighlighted is what is reported as the
            ' IsOKClose argument.
            closeData = m_GuideForm.GetActiveGuideData
            isHighlighted = Me.m_GuideForm.dgdGuide.KeepHighlighted
            DeleteGuide()
            ' Raised after m_GuideForm is cleared, so a handler can call DisplayGuide again
            ' without hitting its already-open early exit.
            RaiseEvent GuideClose(closeData, isHighlighted)

        End If
    End Sub

    ''' <summary>
    ''' TargetWorkSheetのセルから離れたら、ガイドを閉じる
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub m_TargetWorkSheet_LeaveCell(ByVal sender As Object, ByVal e As GrapeCity.Win.ElTabelle.LeaveCellEventArgs) Handles m_TargetWorkSheet.LeaveCell
        '外部からCellをキャンセルされた場合は処理を中止
        If e.Cancel Then
            ' Another handler has already kept the cell in place, so the guide stays open.
            Exit Sub
        End If
        'TargetMRowSheetからのWorkSheet以外からフォーカスが離れる処理以外の時にガイドが閉じている場合
        'または，処理を行うイベントが合わない場合
        If m_GuideForm Is Nothing Or Not m_TargetWorkSheet.ActivePosition.Equals(Me.m_TargetWorkSheetPosition) Or Not IsExcuteTargetEvent(m_TargetWorkSheet) Then
            ' Leaving some other cell, or a sheet that is not the winning target, leaves the guide
            ' untouched.
            Exit Sub
        Else

            '最終項目、最終行の場合
            'Ctrl + Enterなどでセルが無い場所へ移動するとエラーになる 
            'Excel等に合わせてここで二重処理
            If e.MoveStatus = MoveStatus.MultiLineEndOfRow Or e.MoveStatus = MoveStatus.MultiLineEndOfSheet Then
                ' Makes the current cell the destination, so the cell is not left and the guide
                ' stays open with its selection unchanged.
                e.NewPosition = m_TargetWorkSheet.ActivePosition
                Exit Sub
            End If
            Dim closeData As JalnorexGuideELtax.GuideRowData
            Dim isHighlighted As Boolean
            'CloseイベントをraiseしないCloseの処理
            'Dispose()のフラグを立てておく
            m_CloseRaised = True
            ' Same capture-then-delete order as the control's Leave handler, for the same reason.
            closeData = m_GuideForm.GetActiveGuideData
            isHighlighted = Me.m_GuideForm.dgdGuide.KeepHighlighted
            DeleteGuide()
            RaiseEvent GuideClose(closeData, isHighlighted)
        End If

    End Sub

    ''' <summary>
    ''' TargetWorkSheetからフォーカスが離れたら、ガイドを閉じる
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub m_TargetWorkSheet_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles m_TargetWorkSheet.Leave
        'TargetMRowSheetからのWorkSheet以外からフォーカスが離れる処理以外の時にガイドが閉じている場合
        'または，処理を行うイベントが合わない場合
        If m_GuideForm Is Nothing Or Not m_TargetWorkSheet.ActivePosition.Equals(Me.m_TargetWorkSheetPosition) Or Not IsExcuteTargetEvent(m_TargetWorkSheet) Then
            ' Also requires the configured cell to be active, so focus leaving the sheet from any
            ' other cell does nothing.
            Exit Sub
        Else
            Dim closeData As JalnorexGuideELtax.GuideRowData
            Dim isHighlighted As Boolean
            'CloseイベントをraiseしないCloseの処理
            'Dispose()のフラグを立てておく
            m_CloseRaised = True
            ' The data is captured before DeleteGuide disposes the form.
            closeData = m_GuideForm.GetActiveGuideData
            isHighlighted = Me.m_GuideForm.dgdGuide.KeepHighlighted
            DeleteGuide()
            RaiseEvent GuideClose(closeData, isHighlighted)

        End If
    End Sub

    ''' <summary>
    ''' TargetMRowSheetのセルから離れたら、ガイドを閉じる
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub m_TargetMRowSheet_LeaveCell(ByVal sender As Object, ByVal e As GrapeCity.Win.ElTabelle.MLeaveCellEventArgs) Handles m_TargetMRowSheet.LeaveCell
        '外部からCellをキャンセルされた場合は処理を中止
        If e.Cancel Then
            ' The cell move was cancelled elsewhere, so the guide stays open.
            Exit Sub
        End If
        'TargetMRowSheetからのMultiMRowSheet以外からフォーカスが離れる処理以外の時にガイドが閉じている場合
        'または，処理を行うイベントが合わない場合
        If m_GuideForm Is Nothing Or Not m_TargetMRowSheet.ActivePosition.Equals(Me.m_TargetMRowSheetPosition) Or Not IsExcuteTargetEvent(m_TargetMRowSheet) Then
            ' Same guard as the Sheet version, using the MultiRowSheet's MPosition.
            Exit Sub
        Else
            '最終項目、最終行の場合
            'Ctrl + Enterなどでセルが無い場所へ移動するとエラーになる 
            'Excel等に合わせてここで二重処理
            If e.MoveStatus = MoveStatus.MultiLineEndOfRow Or e.MoveStatus = MoveStatus.MultiLineEndOfSheet Then
                ' Keeps the active MultiRowSheet cell as the destination, so the guide remains
                ' open.
                e.NewPosition = m_TargetMRowSheet.ActivePosition
                Exit Sub
            End If

            Dim closeData As JalnorexGuideELtax.GuideRowData
            Dim isHighlighted As Boolean
            'CloseイベントをraiseしないCloseの処理
            'Dispose()のフラグを立てておく
            m_CloseRaised = True
            ' The data is captured before DeleteGuide, because the form is unusable afterwards.
            closeData = m_GuideForm.GetActiveGuideData
            isHighlighted = Me.m_GuideForm.dgdGuide.KeepHighlighted
            DeleteGuide()
            RaiseEvent GuideClose(closeData, isHighlighted)

        End If
    End Sub

    ''' <summary>
    ''' TargetMRowSheetからフォーカスが離れたら、ガイドを閉じる
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub m_TargetMRowSheet_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles m_TargetMRowSheet.Leave
        'TargetMRowSheetからのMultiMRowSheet以外からフォーカスが離れる処理以外の時にガイドが閉じている場合
        'または，処理を行うイベントが合わない場合
        If m_GuideForm Is Nothing Or Not m_TargetMRowSheet.ActivePosition.Equals(Me.m_TargetMRowSheetPosition) Or Not IsExcuteTargetEvent(m_TargetMRowSheet) Then
            ' Does nothing unless the configured MultiRowSheet cell was active when focus left.
            Exit Sub
        Else
            Dim closeData As JalnorexGuideELtax.GuideRowData
            Dim isHighlighted As Boolean
            'CloseイベントをraiseしないCloseの処理
            'Dispose()のフラグを立てておく
            m_CloseRaised = True
            ' Same ordering: read the form first, then delete it, then raise the event.
            closeData = m_GuideForm.GetActiveGuideData
            isHighlighted = Me.m_GuideForm.dgdGuide.KeepHighlighted
            DeleteGuide()
            RaiseEvent GuideClose(closeData, isHighlighted)

        End If
    End Sub

    ''' <summary>
    ''' Target側でテキストに変更があれば、ガイドがフィルタ処理
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub m_TargetControl_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles m_TargetControl.TextChanged
        ' Requires the guide to exist and be visible and TargetControl to be the winning target.
        ' Each text change then sends the full current text so the guide re-filters.
        If Not ((Not m_GuideForm Is Nothing) AndAlso m_GuideForm.Visible = True) Or Not IsExcuteTargetEvent(m_TargetControl) Then Exit Sub
        m_GuideForm.ChangeTargetText(m_TargetControl.Text)
    End Sub

    ''' <summary>
    ''' Target側でキーが押されたら、ガイドのフォーカスを移す
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub m_TargetControl_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles m_TargetControl.KeyDown
        If Not ((Not m_GuideForm Is Nothing) AndAlso m_GuideForm.Visible = True) Or Not IsExcuteTargetEvent(m_TargetControl) Then Exit Sub
        ' Only Up and Down move the guide's selection; the key is not marked handled here.
        If e.KeyCode = Keys.Up Or e.KeyCode = Keys.Down Then
            m_GuideForm.MoveSelectRow(e.KeyCode)
        End If
    End Sub

    ''' <summary>
    ''' Target側でテキストに変更があれば、ガイドがフィルタ処理
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub m_TargetWorkSheet_CellNotify(ByVal sender As Object, ByVal e As GrapeCity.Win.ElTabelle.CellNotifyEventArgs) Handles m_TargetWorkSheet.CellNotify
        ' Same guard as the control's TextChanged handler, applied to the Sheet.
        If Not ((Not m_GuideForm Is Nothing) AndAlso m_GuideForm.Visible = True) Or Not IsExcuteTargetEvent(m_TargetWorkSheet) Then Exit Sub
        ' Only text-change notifications for the configured cell re-filter the guide; the text
        ' passed on is read from the sheet's active cell.
        If e.Name = CellNotifyEvents.TextChanged Then
            If e.Position.Equals(m_targetWorkSheetPosition) Then
                m_GuideForm.ChangeTargetText(m_targetWorkSheet.ActiveCell.Text)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Target側でテキストに変更があれば、ガイドがフィルタ処理
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub m_TargetMRowSheet_CellNotify(ByVal sender As Object, ByVal e As GrapeCity.Win.ElTabelle.MCellNotifyEventArgs) Handles m_TargetMRowSheet.CellNotify
        ' Same guard for the MultiRowSheet.
        If Not ((Not m_GuideForm Is Nothing) AndAlso m_GuideForm.Visible = True) Or Not IsExcuteTargetEvent(m_TargetMRowSheet) Then Exit Sub
        ' Re-filters only on text changes in the configured MultiRowSheet cell.
        If e.Name = CellNotifyEvents.TextChanged Then
            If e.Position.Equals(m_targetMRowSheetPosition) Then
                m_GuideForm.ChangeTargetText(m_targetMRowSheet.ActiveCell.Text)
            End If
        End If
    End Sub

    ''' <summary>
    ''' ガイドを表示します
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub DisplayGuide(Optional ByVal ViewData As GuideResultData = Nothing)
        ' Stays Nothing only when all three targets are Nothing; the private overload then returns
        ' at its final Else without creating a guide.
        Dim InitTargetText As String
        ' Uses the same precedence as IsExcuteTargetEvent. For sheets the text comes from the
        ' configured cell rather than the active one, so an explicit call reads the right cell
        ' whichever cell is current.
        If IsExcuteTargetEvent(Me.TargetControl) Then
            InitTargetText = Me.TargetControl.Text
        ElseIf IsExcuteTargetEvent(Me.TargetWorkSheet) Then
            InitTargetText = Me.TargetWorkSheet.Item(Me.TargetWorkSheetPosition.Column, Me.TargetWorkSheetPosition.Row).Text
        ElseIf IsExcuteTargetEvent(Me.TargetMRowSheet) Then
            InitTargetText = Me.TargetMRowSheet.Item(Me.TargetMRowSheetPosition.MRow, Me.TargetMRowSheetPosition.Column, Me.TargetMRowSheetPosition.Row).Text
        End If
        Me.DisplayGuide(InitTargetText, ViewData)

    End Sub
    ''' <summary>
    ''' ガイド表示処理
    ''' </summary>
    ''' <param name="ViewData">指定がある場合はビューテーブルから取得を行わず、このデータを表示します</param>
    ''' <remarks></remarks>
    Private Sub DisplayGuide(ByVal InitTargetText As String, Optional ByVal ViewData As GuideResultData = Nothing)
        ' Starts empty, so the guide form gets an empty narrowing text when IsNarrow is False or
        ' no Narrow source is set.
        Dim strNarrowName As String = ""

        If m_ParentForm Is Nothing Then
            ' Thrown before any other check, even when a guide is already open.
            Throw New Exception("ParentFormプロパティが設定されていません")
        End If

        ' One guide at a time: while m_GuideForm is set, further calls return without touching the
        ' existing form, TargetRect or m_CloseRaised.
        If Not m_GuideForm Is Nothing Then Exit Sub

        If m_IsNarrow = True Then
            ' The first non-Nothing source wins; for example, with both NarrowControl and
            ' NarrowWorkSheet set, only the control's text is used.
            If Not m_NarrowControl Is Nothing Then
                strNarrowName = m_NarrowControl.Text
            ElseIf Not m_NarrowMRowSheet Is Nothing Then
                strNarrowName = m_NarrowMRowSheet.Item(m_NarrowMRowSheetPosition).Text
            ElseIf Not m_NarrowWorkSheet Is Nothing Then
                strNarrowName = m_NarrowWorkSheet.Item(m_NarrowWorkSheetPosition.Column _
                                           , m_NarrowWorkSheetPosition.Row).Text
            End If
        End If

        If Not m_TargetControl Is Nothing Then
            ' Location is relative to the control's parent, so the parent converts it to screen
            ' coordinates; the control therefore needs a Parent.
            m_TargetRect = m_TargetControl.Parent.RectangleToScreen( _
            New System.Drawing.Rectangle(m_TargetControl.Location, m_TargetControl.Size))
        ElseIf Not m_TargetWorkSheet Is Nothing Then
            ' Sheets measure their active cell, not the configured position. The Enter and
            ' EnteredCell paths arrive here only when the two are equal, but an explicit
            ' DisplayGuide() call while another cell is active measures that other cell.
            m_TargetRect = m_TargetWorkSheet.PositionToRectangle( _
                                        m_TargetWorkSheet.ActivePosition)
            m_TargetRect = m_TargetWorkSheet.RectangleToScreen(m_TargetRect)
        ElseIf Not m_TargetMRowSheet Is Nothing Then
            m_TargetRect = m_TargetMRowSheet.PositionToRectangle( _
                                       m_TargetMRowSheet.ActivePosition)
            m_TargetRect = m_TargetMRowSheet.RectangleToScreen(m_TargetRect)
        Else
            ' No target is set, so no guide is created and no event is raised.
            Return
        End If

        ' Cleared only after every early exit, so the new form's close is reported once, either by
        ' a close path in this class or by m_GuideForm_Closed.
        m_CloseRaised = False
        If ViewData Is Nothing Then
            ' Both constructors receive this component, the initial text, the narrowing text and
            ' True; the second also receives the ViewData the caller supplied.
            m_GuideForm = New JalnorexGuideFormELtax(Me, InitTargetText, strNarrowName, True)
        Else
            m_GuideForm = New JalnorexGuideFormELtax(ViewData, Me, InitTargetText, strNarrowName, True)
        End If
        With m_GuideForm
            ' Assigned after construction, so these three values are not yet on the form while its
            ' constructor runs.
            .ZeimokuKbn = ZeimokuKbn
            .ChihoKokyoCode = ChihoKokyoCode
            .IsDssNofu = IsDssNofu
        End With

        '元のformが被らないようにフォーカスを移す
        m_ParentForm.Focus()

    End Sub

    ''' <summary>
    ''' ガイドを削除します
    ''' </summary>
    ''' <remarks></remarks>
    Public Function DeleteGuide() As JalnorexGuideELtax.GuideRowData
        ' Nothing on a Structure gives its default value, so with no guide open the caller gets a
        ' GuideRowData whose four fields are all Nothing.
        Dim SelectData As JalnorexGuideELtax.GuideRowData = Nothing
        If Not m_GuideForm Is Nothing Then
            ' Read before Dispose, because the form cannot be queried afterwards.
            SelectData = m_GuideForm.GetActiveGuideData
            m_GuideForm.Dispose()
            ' Clearing the field is what lets the next DisplayGuide create a new form.
            m_GuideForm = Nothing
            ' Repaints the parent where the guide was and gives activation back to it; ParentForm
            ' must be set, which DisplayGuide already requires.
            m_ParentForm.Invalidate()
            m_ParentForm.Activate()
        End If
        Return SelectData
    End Function

    Public Function GetNarrowCondition(ByVal TargetText As String) As JalnorexGuideELtax.GuideRowData()

        ' Builds a temporary guide form with empty texts and False as the last argument, only to
        ' answer the narrowing query, and disposes it before returning. m_GuideForm is not changed
        ' and this class raises no event.
        Dim tmpForm As New JalnorexGuideFormELtax(Me, "", "", False)
        Dim tmprtn As JalnorexGuideELtax.GuideRowData() = tmpForm.GetNarrowCondition(TargetText)
        tmpForm.Dispose()

        Return tmprtn

    End Function

    ''' <summary>
    ''' ビューテーブルから情報を取得する
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetGuideViewData() As GuideResultData
        Dim dts As GuideResultData
        ' Needs ParentForm to be set, because its UserContext is sent to the gateway along with
        ' GuideViewName and IsNarrow.
        Dim usrcxt As UserContextData = Me.ParentForm.UserContext
        Dim gdlogic As New Jalnorex.Pap05.Framework.UI.ServiceGateway.FwkGuideLogicGW

        dts = gdlogic.GetGuideData(usrcxt, Me.GuideViewName, Me.IsNarrow)
        Return dts
    End Function

    ''' <summary>
    ''' 利用者が承認で閉じた場合
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub m_GuideForm_OkClose(ByVal GuideData As JalnorexGuideELtax.GuideRowData) Handles m_GuideForm.OkClose
        ' Set first, so that if the form's Closed event fires during DeleteGuide,
        ' m_GuideForm_Closed does not raise a second, cancelling GuideClose.
        m_CloseRaised = True

        Dim isHighlighted As Boolean
        ' Choosing the add-guide entry always reports True as IsOKClose; otherwise the grid's
        ' KeepHighlighted state decides.
        If m_GuideForm.isAddGuideSelected Then
            isHighlighted = True
        Else
            isHighlighted = m_GuideForm.dgdGuide.KeepHighlighted
        End If

        ' The reported row is the GuideData from the form's event, not DeleteGuide's return value.
        DeleteGuide()
        RaiseEvent GuideClose(GuideData, isHighlighted)
    End Sub

    ''' <summary>
    ''' 利用者が承認を押さずに閉じた場合
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub m_GuideForm_CancelClose() Handles m_GuideForm.CancelClose

        ' A cancel reports default row data, with every field Nothing, and False.
        m_CloseRaised = True
        DeleteGuide()
        RaiseEvent GuideClose(Nothing, False)
    End Sub

    ''' <summary>
    ''' ガイドで新しい項目が追加される時
    ''' </summary>
    ''' <param name="AddText"></param>
    ''' <param name="GuideData"></param>
    ''' <remarks></remarks>
    Private Sub m_GuideForm_GuideAdd(ByVal AddText As String, ByVal GuideData As GuideRowData) Handles m_GuideForm.GuideAdd
        ' Passed on unchanged, so the host decides what to do with the new text, for example by
        ' calling AddGuideRow.
        RaiseEvent AddGuide(AddText, GuideData)
    End Sub

    ''' <summary>
    ''' ガイドグリッドに一行を追加する
    ''' </summary>
    ''' <param name="GuideData"></param>
    ''' <remarks></remarks>
    Public Sub AddGuideRow(ByVal GuideData As JalnorexGuideELtax.GuideRowData)
        ' Requires an open guide; it calls straight into m_GuideForm without checking for Nothing.
        m_GuideForm.AddGuideRow(GuideData)
    End Sub

    ''' <summary>
    ''' TargetWorkSheetのキーイベント
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub m_TargetWorkSheet_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles m_TargetWorkSheet.KeyDown
        ' Compared with the MultiRowSheet handler, this one does not check Visible or
        ' IsExcuteTargetEvent, and it marks Up and Down as handled after forwarding them.
        If (Not m_GuideForm Is Nothing) And m_TargetWorkSheet.ActivePosition.Equals(Me.m_TargetWorkSheetPosition) Then
            If e.KeyCode = Keys.Up Or e.KeyCode = Keys.Down Then
                m_GuideForm.MoveSelectRow(e.KeyCode)
                e.Handled = True
            End If
        End If

    End Sub

    ''' <summary>
    ''' TargetMRowSheetのキーイベント
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub m_TargetMRowSheet_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles m_TargetMRowSheet.KeyDown
        ' Same guard as the control's KeyDown: the guide must be visible and the MultiRowSheet
        ' must be the winning target.
        If Not ((Not m_GuideForm Is Nothing) AndAlso m_GuideForm.Visible = True) Or Not IsExcuteTargetEvent(m_TargetMRowSheet) Then Exit Sub
        If m_TargetMRowSheet.ActivePosition.Equals(Me.m_TargetMRowSheetPosition) Then
            ' The key is forwarded but not marked handled, so the MultiRowSheet also receives it.
            If e.KeyCode = Keys.Up Or e.KeyCode = Keys.Down Then
                m_GuideForm.MoveSelectRow(e.KeyCode)
            End If
        End If

    End Sub



    ''' <summary>
    ''' ページ戻りボタンやNumberPadボタンによって、ページの変更を行う
    ''' 但し、下段PadボタンON時にScroll処理が実設されている時，
    ''' </summary>
    ''' <param name="IsFoward">戻る場合 True</param>
    ''' <remarks></remarks>
    Public Sub PageScroll(ByVal IsFoward As Boolean)
        ' When no guide is open, the call is ignored.
        If Not m_GuideForm Is Nothing Then
            m_GuideForm.PageScroll(IsFoward)
        End If

    End Sub

    ''' <summary>
    ''' Guideフォームから抜ける時
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub m_GuideForm_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles m_GuideForm.Closed
        ' Clearing the reference here also covers closes that did not go through DeleteGuide, so a
        ' later DisplayGuide is not blocked by a form that has already closed.
        m_GuideForm = Nothing
        ' Reports a cancel only when no path in this class has already raised GuideClose for this
        ' form.
        If Not m_CloseRaised Then RaiseEvent GuideClose(Nothing, False)
    End Sub

#End Region


End Class
