' Links one input target (a control, a Sheet cell or a MultiRowSheet cell) to a pop-up
' JalnorexGuideForm2 and relays what the user does between them. Only one target is live at a
' time: IsExcuteTargetEvent ranks the control first, then the Sheet, then the MultiRowSheet, and
' the target's handlers pass text changes and Up/Down keys to the open guide form. Every closing
' path (target leave, OK, cancel, parent hidden) calls DeleteGuide to collect the selection and
' dispose the form, then raises GuideClose. m_CloseRaised stops the form's Closed handler from
' raising GuideClose a second time. The guide's bounds and column widths are stored through
' GuideController under the parent's FormID, HelpID and a control key, with positions kept
' relative to the parent form.
Imports System.Drawing
Imports System.ComponentModel
Imports System.Windows.Forms

Imports Jalnorex.Pap05.Framework.Library
Imports Jalnorex.Pap05.Framework.Data
Imports Jalnorex.Pap05.Framework.UI.ServiceGateway

Imports GrapeCity.Win.ElTabelle
Imports GrapeCity.Win.BaseGrid

Partial Public Class JalnorexGuide2
    Inherits System.ComponentModel.Component

#Region " コンポーネントデザイナで生成されたコード "

    ''' <summary>
    ''' Designer constructor: it runs the parameterless constructor first, then adds this component
    ''' to the container so the container disposes it along with the rest.
    ''' </summary>
    Public Sub New(ByVal Container As System.ComponentModel.IContainer)
        MyClass.New()

        'Windows.Formsコンポーネント クラス作成 サポートに必要です。
        Container.Add(Me)
    End Sub

    Public Sub New()
        MyBase.New()

        'このメソッド コールは、コンポーネント デザイナで必要です。
        InitializeComponent()

    End Sub

    'コンポーネントが、コンポーネント リストをクリーンにするために dispose をオーバーライドします。
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Managed members are released only on an explicit Dispose. On the finalizer path
        ' (disposing False) only the base class runs.
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'コンポーネント デザイナで必要です。
    Dim components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows コンポーネント デザイナで必要です。
    'Windows コンポーネント デザイナを使って変更できます。
    'コードエディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
    End Sub

#End Region

    ''' <summary>
    ''' Display settings for one guide column: header name, width and visibility. An array of these
    ''' is held by ColumnFormats.
    ''' </summary>
    Public Structure GuideColumnFormat
        Dim Name As String
        Dim ColumnWidth As Integer
        Dim Visible As Boolean
    End Structure

    ''' <summary>
    ''' Placement choices for the guide relative to its target, stored through the GuidePosition
    ''' property.
    ''' </summary>
    Public Enum GuidePos
        AutoPosition
        RightDown
        RightUp
        LeftDown
        LeftUp
        TopLeft
        TopMiddle
        TopRight
        BottomLeft
        BottomMiddle
        BottomRight

    End Enum

    ''' <summary>
    ''' SelectData is Nothing on cancel, when the parent hides, and when the guide window closes by
    ''' any other route. IsOKClose carries the guide grid's KeepHighlighted flag on target leave and
    ''' OK close, and is forced to False when OK brings no data.
    ''' </summary>
    Public Event GuideClose(ByVal SelectData As System.Data.DataSet, ByVal IsOKClose As Boolean)
    ''' <summary>
    ''' Raised with the text and data of the guide form's GuideAdd event, passed on unchanged.
    ''' </summary>
    Public Event AddGuide(ByVal AddText As String, ByVal SelectData As System.Data.DataSet)

#Region " Member "

    ''' <summary>
    ''' Declared WithEvents so the VisibleChanged and Closing handlers attach whenever a form is
    ''' assigned. It also supplies UserContext, FormID, HelpID and Location for data access and
    ''' position storage.
    ''' </summary>
    Private WithEvents m_ParentForm As FormBase

    ''' <summary>
    ''' The guide form currently shown, or Nothing. DeleteGuide and the Closed handler set it back
    ''' to Nothing, and most members test for Nothing before use.
    ''' </summary>
    Protected WithEvents m_GuideForm As JalnorexGuideForm2

    ''' <summary>
    ''' Highest-priority target. When it is set, events from the two sheet targets are ignored.
    ''' </summary>
    Private WithEvents m_TargetControl As Control

    ''' <summary>
    ''' Lowest-priority target. It is used only when neither the control nor the Sheet target is
    ''' set.
    ''' </summary>
    Private WithEvents m_TargetMRowSheet As MultiRowSheet

    ''' <summary>
    ''' Second-priority target. It is used only when TargetControl is Nothing.
    ''' </summary>
    Private WithEvents m_TargetWorkSheet As Sheet

    ''' <summary>
    ''' Sources of narrowing conditions. Each sheet source has its own cell position field below.
    ''' </summary>
    Private WithEvents m_NarrowControl As Control

    Private WithEvents m_NarrowMRowSheet As MultiRowSheet

    Private WithEvents m_NarrowWorkSheet As Sheet

    ''' <summary>
    ''' Target cell inside the MultiRowSheet. It is compared with Equals against the sheet's
    ''' ActivePosition and against CellNotify positions, so only that exact cell drives the guide.
    ''' </summary>
    Private m_TargetMRowSheetPosition As GrapeCity.Win.ElTabelle.MPosition

    ''' <summary>
    ''' Target cell inside the Sheet, matched with Equals in the same way as the MultiRowSheet
    ''' position.
    ''' </summary>
    Private m_TargetWorkSheetPosition As GrapeCity.Win.ElTabelle.Position

    Private m_NarrowMRowSheetPosition As GrapeCity.Win.ElTabelle.MPosition

    Private m_NarrowWorkSheetPosition As GrapeCity.Win.ElTabelle.Position

    Private m_ColumnFormats() As GuideColumnFormat

    ''' <summary>
    ''' Column indexes into the guide data set, exposed unchanged through the DataIndex properties.
    ''' </summary>
    Private m_DataIndexTargetName As Integer

    Private m_DataIndexTargetCode As Integer

    Private m_DataIndexNarrowName As Integer

    Private m_DataIndexNarrowCode As Integer

    ''' <summary>
    ''' When not Nothing, this replaces the target's name as the storage key in LoadGuideInfo and
    ''' SaveGuideInfo, and the grid subkey is then not appended.
    ''' </summary>
    Private m_GuidePositionID As String

    Private m_GuideViewName As String

    Private m_GuideTitle As String

    Private m_GuidePosition As GuidePos

    Private m_AddGuide As Boolean

    Private m_IsViewConnect As Boolean

    Private m_GuideFormType As Type

    Private m_IsNarrow As Boolean

    Private m_NarrowLock As Boolean

    Private m_TargetRect As Rectangle

    Private m_GuideSize As Size

    ''' <summary>
    ''' Set to True by each path that raises GuideClose itself before disposing the form, so
    ''' m_GuideForm_Closed does not raise it again.
    ''' </summary>
    Private m_CloseRaised As Boolean
    Private m_IsBigGuide As Boolean
    Private m_Font As Font

    Private m_isChangeSelectGuide As Boolean
    Private m_isHeaderSort As Boolean
    Private m_isPrefixSearch As Boolean
    ''' <summary>
    ''' Suffix added to a grid's name to form the storage key, so one sheet can keep separate guide
    ''' layouts per column. For example, sheet "shtDetail" with subkey "Item" gives key
    ''' "shtDetail_Item", and a blank or all-space subkey gives just "shtDetail".
    ''' </summary>
    Private m_GridGuidePositionSubkey As String

    ''' <summary>
    ''' Pending asynchronous invocation on ParentForm. DeleteGuide, GetNarrowCondition and the
    ''' parent's Closing handler wait on it with EndInvoke before they continue.
    ''' </summary>
    Private myAsyncResult As System.IAsyncResult
#End Region

#Region " Property "

    ''' <summary>
    ''' 表示する入力ガイドの型を設定・取得します。
    ''' </summary>    
    <Description("表示する入力ガイドの型を設定・取得します。"), Category("Jalnorex"), Browsable(False)>
    Public Property GuideFormType() As Type
        Get
            Return m_GuideFormType
        End Get
        Set(ByVal value As Type)
            m_GuideFormType = value
        End Set
    End Property

    ''' <summary>
    ''' 入力ガイドに与えるビューテーブル名を取得 または設定します。
    ''' </summary>    
    <DefaultValue(""), Category("Jalnorex"), Description("入力ガイドに与えるビューテーブル名を取得 または設定します。")>
    Public Property GuideViewName() As String
        Get
            Return m_GuideViewName
        End Get
        Set(ByVal value As String)
            m_GuideViewName = value
        End Set
    End Property


    ''' <summary>
    ''' 親フォームを指定します。
    ''' </summary>    
    <Description("親フォームを指定します。"), Category("Jalnorex")>
    Public Property ParentForm() As FormBase
        Get
            Return m_ParentForm
        End Get
        Set(ByVal Value As FormBase)
            m_ParentForm = Value
        End Set
    End Property
    ''' <summary>
    ''' ShouldSerialize/Reset pairs follow the designer convention: the property is written to
    ''' designer code only when it holds a value, and Reset clears it back to Nothing.
    ''' </summary>
    Private Function ShouldSerializeParentForm() As Boolean
        Return m_ParentForm IsNot Nothing
    End Function
    Private Sub ResetParentForm()
        m_ParentForm = Nothing
    End Sub

    ''' <summary>
    ''' 入力ガイドのタイトルバーに表示する内容を取得 または設定します。
    ''' </summary>    
    <DefaultValue(""), Category("Jalnorex"), Description("入力ガイドのタイトルバーに表示する内容を取得 または設定します。")>
    Public Property GuideTitle() As String
        Get
            Return m_GuideTitle
        End Get
        Set(ByVal value As String)
            m_GuideTitle = value
        End Set
    End Property

    ''' <summary>
    ''' 入力ガイドの表示位置を取得 または設定します。
    ''' </summary>    
    <DefaultValue(GetType(GuidePos), "AutoPotision"), Description("入力ガイドの表示位置を取得 または設定します。"), Category("Jalnorex")>
    Public Property GuidePosition() As GuidePos
        Get
            Return m_GuidePosition
        End Get
        Set(ByVal Value As GuidePos)
            m_GuidePosition = Value
        End Set
    End Property

    ''' <summary>
    ''' 入力内容を入力ガイドの選択に連動させるコントロールを取得 または設定します。
    ''' </summary>    
    <Description("入力内容を入力ガイドの選択に連動させるコントロールを取得 または設定します。"), Category("Jalnorex")>
    Public Property TargetControl() As Control
        Get
            Return m_TargetControl
        End Get
        Set(ByVal Value As Control)
            m_TargetControl = Value
        End Set
    End Property

    ''' <summary>
    ''' ガイドの表示位置を決めるためのIDを取得 または設定します。
    ''' </summary>    
    <Description("ガイドの表示位置を決めるためのIDを取得 または設定します。"), Category("Jalnorex"), Browsable(False)>
    Public Property GuidePositionID() As String
        Get
            Return m_GuidePositionID
        End Get
        Set(ByVal Value As String)
            m_GuidePositionID = Value
        End Set
    End Property
    ''' <summary>
    ''' Same designer serialization pair, for TargetControl.
    ''' </summary>
    Private Function ShouldSerializeTargetControl() As Boolean
        Return m_TargetControl IsNot Nothing
    End Function
    Private Sub ResetTargetControl()
        m_TargetControl = Nothing
    End Sub

    ''' <summary>
    ''' 入力内容を入力ガイドの選択に連動させるMultiRowSheetを取得 または設定します。
    ''' </summary>    
    <Description("入力内容を入力ガイドの選択に連動させるMultiRowSheetを取得 または設定します。"), Category("Jalnorex")>
    Public Property TargetMRowSheet() As MultiRowSheet
        Get
            Return m_TargetMRowSheet
        End Get
        Set(ByVal Value As MultiRowSheet)
            m_TargetMRowSheet = Value
        End Set
    End Property
    Private Function ShouldSerializeTargetMRowSheet() As Boolean
        Return m_TargetMRowSheet IsNot Nothing
    End Function
    Private Sub ResetTargetMRowSheet()
        m_TargetMRowSheet = Nothing
    End Sub

    ''' <summary>
    ''' 入力内容を入力ガイドの選択に連動させるMultiRowSheet内のセルの位置を取得 または設定します。
    ''' </summary>    
    <Description("入力内容を入力ガイドの選択に連動させるMultiRowSheet内のセルの位置を取得 または設定します。"), Category("Jalnorex")>
    Public Property TargetMRowSheetPosition() As MPosition
        Get
            Return m_TargetMRowSheetPosition
        End Get
        Set(ByVal Value As MPosition)
            m_TargetMRowSheetPosition = Value
        End Set
    End Property

    ''' <summary>
    ''' 入力内容を入力ガイドの選択に連動させるSheetを取得 または設定します。
    ''' </summary>    
    <Description("入力内容を入力ガイドの選択に連動させるSheetを取得 または設定します。"), Category("Jalnorex")>
    Public Property TargetWorkSheet() As Sheet
        Get
            Return m_TargetWorkSheet
        End Get
        Set(ByVal Value As Sheet)
            m_TargetWorkSheet = Value
        End Set
    End Property
    Private Function ShouldSerializeTargetWorkSheet() As Boolean
        Return m_TargetWorkSheet IsNot Nothing
    End Function
    Private Sub ResetTargetWorkSheet()
        m_TargetWorkSheet = Nothing
    End Sub

    ''' <summary>
    ''' 入力内容を入力ガイドの選択に連動させるSheetを内のセル取得 または設定します。
    ''' </summary>    
    <Description("入力内容を入力ガイドの選択に連動させるSheetを内のセル取得 または設定します。"), Category("Jalnorex")>
    Public Property TargetWorkSheetPosition() As GrapeCity.Win.ElTabelle.Position
        Get
            Return m_TargetWorkSheetPosition
        End Get
        Set(ByVal Value As GrapeCity.Win.ElTabelle.Position)
            m_TargetWorkSheetPosition = Value
        End Set
    End Property

    ''' <summary>
    ''' 入力ガイド表示書式を取得 または設定します。
    ''' </summary>    
    <Description("入力ガイド表示書式を取得 または設定します。"), Category("Jalnorex")>
    Public Property ColumnFormats() As GuideColumnFormat()
        Get
            Return m_ColumnFormats
        End Get
        Set(ByVal Value As GuideColumnFormat())
            m_ColumnFormats = Value
        End Set
    End Property

    ''' <summary>
    ''' 入力ガイド表示データセットの、コントロール入力に連動する名称列のインデックスを取得 または設定します。
    ''' </summary>    
    <Description("入力ガイド表示データセットの、コントロール入力に連動する名称列のインデックスを取得 または設定します。"), Category("Jalnorex"), DefaultValue(0)>
    Public Property DataIndexTargetName() As Integer
        Get
            Return m_DataIndexTargetName
        End Get
        Set(ByVal Value As Integer)
            m_DataIndexTargetName = Value
        End Set
    End Property

    ''' <summary>
    ''' 入力ガイド表示データセットの、コントロール入力に連動するコード列のインデックスを取得 または設定します。
    ''' </summary>    
    <Description("入力ガイド表示データセットの、コントロール入力に連動するコード列のインデックスを取得 または設定します。"), Category("Jalnorex"), DefaultValue(0)>
    Public Property DataIndexTargetCode() As Integer
        Get
            Return m_DataIndexTargetCode
        End Get
        Set(ByVal Value As Integer)
            m_DataIndexTargetCode = Value
        End Set
    End Property

    ''' <summary>
    ''' 入力ガイド表示データセットの、絞込み条件に対応する名称列のインデックスを取得 または設定します。
    ''' </summary>    
    <Description("入力ガイド表示データセットの、絞込み条件に対応する名称列のインデックスを取得 または設定します。"), Category("Jalnorex"), DefaultValue(0)>
    Public Property DataIndexNarrowName() As Integer
        Get
            Return m_DataIndexNarrowName
        End Get
        Set(ByVal Value As Integer)
            m_DataIndexNarrowName = Value
        End Set
    End Property

    ''' <summary>
    ''' 入力ガイド表示データセットの、絞込み条件に対応するコード列のインデックスを取得 または設定します。
    ''' </summary>    
    <Description("入力ガイド表示データセットの、絞込み条件に対応するコード列のインデックスを取得 または設定します。"), Category("Jalnorex"), DefaultValue(0)>
    Public Property DataIndexNarrowCode() As Integer
        Get
            Return m_DataIndexNarrowCode
        End Get
        Set(ByVal Value As Integer)
            m_DataIndexNarrowCode = Value
        End Set
    End Property

    ''' <summary>
    ''' Read-only and hidden from the property grid. It only returns m_TargetRect.
    ''' </summary>
    <Browsable(False)>
    Public ReadOnly Property TargetRect() As Rectangle
        Get
            Return m_TargetRect
        End Get
    End Property

    ''' <summary>
    ''' 入力ガイドの絞込条件を使用するかを取得 または設定します。
    ''' </summary>    
    <Description("入力ガイドの絞込条件を使用するかを取得 または設定します。"), Category("Jalnorex"), DefaultValue(False)>
    Public Property IsNarrow() As Boolean
        Get
            Return m_IsNarrow
        End Get
        Set(ByVal Value As Boolean)
            m_IsNarrow = Value
        End Set
    End Property

    ''' <summary>
    ''' 入力ガイドの絞込条件と連動するコントロールを取得 または設定します。
    ''' </summary>    
    <Description("入力ガイドの絞込条件と連動するコントロールを取得 または設定します。"), Category("Jalnorex")>
    Public Property NarrowControl() As Control
        Get
            Return m_NarrowControl
        End Get
        Set(ByVal Value As Control)
            m_NarrowControl = Value
        End Set
    End Property
    Private Function ShouldSerializeNarrowControl() As Boolean
        Return m_NarrowControl IsNot Nothing
    End Function
    Private Sub ResetNarrowControl()
        m_NarrowControl = Nothing
    End Sub

    ''' <summary>
    ''' 入力ガイドの絞込条件と連動するMultiRowSheetを取得 または設定します。
    ''' </summary>    
    <Description("入力ガイドの絞込条件と連動するMultiRowSheetを取得 または設定します。"), Category("Jalnorex")>
    Public Property NarrowMRowSheet() As MultiRowSheet
        Get
            Return m_NarrowMRowSheet
        End Get
        Set(ByVal Value As MultiRowSheet)
            m_NarrowMRowSheet = Value
        End Set
    End Property
    Private Function ShouldSerializeNarrowMRowSheet() As Boolean
        Return m_NarrowMRowSheet IsNot Nothing
    End Function
    Private Sub ResetNarrowMRowSheet()
        m_NarrowMRowSheet = Nothing
    End Sub

    ''' <summary>
    ''' 入力ガイドの絞込条件と連動するMultiRowSheet内のセルの位置を取得 または設定します。
    ''' </summary>    
    <Description("入力ガイドの絞込条件と連動するMultiRowSheet内のセルの位置を取得 または設定します。"), Category("Jalnorex")>
    Public Property NarrowMRowSheetPosition() As MPosition
        Get
            Return m_NarrowMRowSheetPosition
        End Get
        Set(ByVal Value As MPosition)
            m_NarrowMRowSheetPosition = Value
        End Set
    End Property

    ''' <summary>
    ''' 入力内容を入力ガイドの選択に反映させるSheetを取得 または設定します。
    ''' </summary>    
    <Description("入力内容を入力ガイドの選択に反映させるSheetを取得 または設定します。"), Category("Jalnorex")>
    Public Property NarrowWorkSheet() As Sheet
        Get
            Return m_NarrowWorkSheet
        End Get
        Set(ByVal Value As Sheet)
            m_NarrowWorkSheet = Value
        End Set
    End Property
    Private Function ShouldSerializeNarrowWorkSheet() As Boolean
        Return m_NarrowWorkSheet IsNot Nothing
    End Function
    Private Sub ResetNarrowWorkSheet()
        m_NarrowWorkSheet = Nothing
    End Sub

    ''' <summary>
    ''' 入力内容を入力ガイドの選択に反映させるSheet内のセルを取得 または設定します。
    ''' </summary>    
    <Description("入力内容を入力ガイドの選択に反映させるSheet内のセルを取得 または設定します。"), Category("Jalnorex")>
    Public Property NarrowWorkSheetPosition() As GrapeCity.Win.ElTabelle.Position
        Get
            Return m_NarrowWorkSheetPosition
        End Get
        Set(ByVal Value As GrapeCity.Win.ElTabelle.Position)
            m_NarrowWorkSheetPosition = Value
        End Set
    End Property

    ''' <summary>
    ''' 入力ガイドの絞込条件リストを固定するかを取得 または設定します。
    ''' </summary>    
    <Description("入力ガイドの絞込条件リストを固定するかを取得 または設定します。")>
    <Category("Jalnorex")>
    <DefaultValue(False)>
    Public Property NarrowLock() As Boolean
        Get
            Return m_NarrowLock
        End Get
        Set(ByVal Value As Boolean)
            m_NarrowLock = Value
        End Set
    End Property

    ''' <summary>
    ''' 入力ガイドのガイド登録機能を使用するかを取得 または設定します。
    ''' </summary>    
    <Description("入力ガイドのガイド登録機能を使用するかを取得 または設定します。")>
    <Category("Jalnorex")>
    <DefaultValue(False)>
    Public Property IsAddGuide() As Boolean
        Get
            Return m_AddGuide
        End Get
        Set(ByVal Value As Boolean)
            m_AddGuide = Value
        End Set
    End Property

    ''' <summary>
    ''' 入力ガイドの画面サイズを取得 または設定します。
    ''' </summary>    
    <Description("入力ガイドの画面サイズを取得 または設定します。")>
    <Category("Jalnorex")>
    Public Property GuideSize() As System.Drawing.Size
        Get
            Return m_GuideSize
        End Get
        Set(ByVal Value As System.Drawing.Size)
            m_GuideSize = Value
        End Set
    End Property

    ''' <summary>
    ''' ガイド表示時にビューテーブルから情報を取得する場合True、取得しない場合False
    ''' </summary>    
    <DefaultValue(False)>
    <Category("Jalnorex")>
    <Description("ガイド表示時にビューテーブルから情報を取得する場合True、取得しない場合False")>
    Public Property IsViewConnect() As Boolean
        Get
            Return m_IsViewConnect
        End Get
        Set(ByVal Value As Boolean)
            m_IsViewConnect = Value
        End Set
    End Property

    ''' <summary>
    ''' ガイド表示エリアを大きく使用する場合はTrue、絞込みドロップと登録ボタンを表示する場合はFalse
    ''' </summary>    
    <DefaultValue(False)>
    <Category("Jalnorex")>
    <Description("ガイド表示エリアを大きく使用する場合はTrue、絞込みドロップと登録ボタンを表示する場合はFalse")>
    Public Property IsBigGuide() As Boolean
        Get
            Return m_IsBigGuide
        End Get
        Set(ByVal Value As Boolean)
            m_IsBigGuide = Value
        End Set
    End Property

    ''' <summary>
    ''' ガイドデータシートです。
    ''' </summary>    
    <Browsable(False)>
    <Description("ガイドデータシートです。")>
    <Category("Jalnorex")>
    Protected Property DgdGuide() As Sheet
        Get
            ' Passes through to the open guide form's grid. It returns Nothing when no guide is
            ' open, and the setter does nothing in that case.
            If m_GuideForm IsNot Nothing Then
                Return m_GuideForm.dgdGuide
            Else
                Return Nothing
            End If
        End Get
        Set(value As Sheet)
            If m_GuideForm IsNot Nothing Then
                m_GuideForm.dgdGuide = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' データビューです。
    ''' </summary>    
    <Category("Jalnorex")>
    <Browsable(False)>
    <Description("データビューです。")>
    Protected Property GuideView() As DataView
        Get
            ' Passes through to the guide form's DataView, with the same rule when no form is
            ' open.
            If m_GuideForm IsNot Nothing Then
                Return m_GuideForm.GuideView
            Else
                Return Nothing
            End If
        End Get
        Set(value As DataView)
            If m_GuideForm IsNot Nothing Then
                m_GuideForm.GuideView = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' データシートのフォントを設定または取得します。
    ''' </summary>    
    <Description("データシートのフォントを設定または取得します。")>
    <Category("Jalnorex")>
    <Browsable(False)>
    Public Property Font As Drawing.Font
        Get
            Return m_Font
        End Get
        Set(ByVal Value As Drawing.Font)
            m_Font = Value
        End Set
    End Property

    ''' <summary>
    ''' ターゲットテキスト変更時、ガイドの位置決めを行なうかどうかを取得 または設定します。
    ''' </summary>    
    <Category("Jalnorex")>
    <Description("ターゲットテキスト変更時、ガイドの位置決めを行なうかどうかを取得 または設定します。")>
    <Browsable(False)>
    <DefaultValue(False)>
    Public Property isChangeSelectGuide() As Boolean
        Set(ByVal Value As Boolean)
            m_isChangeSelectGuide = Value
        End Set
        Get
            Return m_isChangeSelectGuide
        End Get
    End Property

    ''' <summary>
    ''' ガイドのヘッダークリック時、並び替えを行なう場合はTrue、行なわない場合はFalse
    ''' </summary>    
    <Description("ガイドのヘッダークリック時、並び替えを行なう場合はTrue、行なわない場合はFalse")>
    <DefaultValue(False)>
    <Category("Jalnorex")>
    Public Property isHeaderSort() As Boolean
        Set(ByVal Value As Boolean)
            m_isHeaderSort = Value
        End Set
        Get
            Return m_isHeaderSort
        End Get
    End Property

    ''' <summary>
    ''' 前方一致の場合はTrue、完全一致の場合はFalse
    ''' </summary>    
    <Description("前方一致の場合はTrue、完全一致の場合はFalse")>
    <DefaultValue(False)>
    <Category("Jalnorex")>
    Public Property isPrefixSearch() As Boolean
        Set(ByVal Value As Boolean)
            m_isPrefixSearch = Value
        End Set
        Get
            Return m_isPrefixSearch
        End Get
    End Property

#End Region

#Region " Method "

    ''' <summary>
    ''' Uses an empty subkey, so for grid targets the storage key is the sheet name alone.
    ''' </summary>
    Public Sub DisplayGuide(Optional ByVal GuideData As System.Data.DataSet = Nothing)
        DisplayGuideForGrid("", GuideData)
    End Sub

    ''' <summary>
    ''' The subkey is stored first, so the storage calls made while the guide opens use the key for
    ''' this grid cell. The current text is taken from whichever target IsExcuteTargetEvent picks
    ''' and is passed with the data to the DisplayGuide overload that takes text.
    ''' </summary>
    Public Sub DisplayGuideForGrid(positionSubkey As String, Optional ByVal GuideData As System.Data.DataSet = Nothing)
        Dim TargetText As String
        Try
            m_GridGuidePositionSubkey = positionSubkey
            If IsExcuteTargetEvent(TargetControl) Then
                TargetText = TargetControl.Text
            ElseIf IsExcuteTargetEvent(TargetWorkSheet) Then
                ' The Sheet indexer takes the column before the row. The MultiRowSheet indexer on
                ' the next branch takes MRow, then Column, then Row.
                TargetText = TargetWorkSheet(TargetWorkSheetPosition.Column, TargetWorkSheetPosition.Row).Text
            ElseIf IsExcuteTargetEvent(TargetMRowSheet) Then
                TargetText = TargetMRowSheet(TargetMRowSheetPosition.MRow, TargetMRowSheetPosition.Column, TargetMRowSheetPosition.Row).Text
            End If

            DisplayGuide(TargetText, GuideData)
        Catch ex As Pap05Exception
            Throw ex
        Catch ex As Exception
            Throw New Pap05InvalidOperationException("入力ガイドが表示できませんでした。", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Opens the guide only when the Sheet is the live target and its active cell is exactly the
    ''' configured position. The text comes from that active cell.
    ''' </summary>
    Private Sub DiplayGuideForWorkSheet()
        If IsExcuteTargetEvent(m_TargetWorkSheet) And m_TargetWorkSheet.ActivePosition.Equals(m_TargetWorkSheetPosition) Then
            DisplayGuide(m_TargetWorkSheet.ActiveCell.Text)
        End If
    End Sub

    ''' <summary>
    ''' Same check as the Sheet version, for the MultiRowSheet target and its MPosition.
    ''' </summary>
    Private Sub DiplayGuideForMRowSheet()
        If IsExcuteTargetEvent(m_TargetMRowSheet) And m_TargetMRowSheet.ActivePosition.Equals(m_TargetMRowSheetPosition) Then
            DisplayGuide(m_TargetMRowSheet.ActiveCell.Text)
        End If
    End Sub

    ''' <summary>
    ''' Waits for any pending async call, then reads the selection before disposing the form,
    ''' because the data is held by the form. It returns Nothing when no guide is open. It does not
    ''' raise GuideClose; each caller decides what to raise.
    ''' </summary>
    Public Function DeleteGuide() As System.Data.DataSet
        If myAsyncResult IsNot Nothing Then
            ParentForm.EndInvoke(myAsyncResult)
        End If

        Dim SelectData As System.Data.DataSet = Nothing
        If m_GuideForm IsNot Nothing Then
            SelectData = m_GuideForm.GetActiveGuideData()
            m_GuideForm.Dispose()
            m_GuideForm = Nothing
            ' Repaints the parent where the guide was, and activates it so focus returns from the
            ' disposed guide window.
            ParentForm.Invalidate()
            ParentForm.Activate()
        End If

        Return SelectData
    End Function

    ''' <summary>
    ''' Settles which target drives the guide when several are set. For example, with both
    ''' TargetControl and TargetWorkSheet assigned, control events return True and sheet events
    ''' return False. Nothing, or any object that is not a target, returns False.
    ''' </summary>
    Private Function IsExcuteTargetEvent(ByVal HandleControl As Object) As Boolean

        If HandleControl Is Nothing Then

            Return False

        ElseIf HandleControl Is m_TargetControl Then

            Return True

        ElseIf HandleControl Is m_TargetWorkSheet Then

            Return m_TargetControl Is Nothing

        ElseIf HandleControl Is m_TargetMRowSheet Then

            Return m_TargetControl Is Nothing And m_TargetWorkSheet Is Nothing

        End If

        Return False
    End Function

    ''' <summary>
    ''' The guide opens automatically on focus only when IsViewConnect is True. Otherwise a caller
    ''' must open it.
    ''' </summary>
    Private Sub m_TargetControl_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles m_TargetControl.Enter
        If m_IsViewConnect Then
            DisplayGuide(m_TargetControl.Text)
        End If
    End Sub

    ''' <summary>
    ''' The data and highlight flag are captured before DeleteGuide disposes the form. m_CloseRaised
    ''' is set so the Closed handler stays silent, and GuideClose is raised after disposal, so
    ''' handlers see m_GuideForm as Nothing.
    ''' </summary>
    Private Sub m_TargetControl_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles m_TargetControl.Leave
        If m_GuideForm IsNot Nothing Then
            m_CloseRaised = True
            Dim SelectData As System.Data.DataSet = m_GuideForm.GetActiveGuideData
            Dim KeepHighlighted As Boolean = m_GuideForm.dgdBook.KeepHighlighted
            DeleteGuide()
            RaiseEvent GuideClose(SelectData, KeepHighlighted)
        End If
    End Sub

    ''' <summary>
    ''' Live text changes reach the guide only while it is visible and this control is the live
    ''' target.
    ''' </summary>
    Private Sub m_TargetControl_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles m_TargetControl.TextChanged
        If (m_GuideForm Is Nothing OrElse Not m_GuideForm.Visible) Or Not IsExcuteTargetEvent(m_TargetControl) Then
            Exit Sub
        End If
        m_GuideForm.ChangeTargetText(m_TargetControl.Text)
    End Sub

    ''' <summary>
    ''' Up/Down move the guide's selection while focus stays in the control. The key is not marked
    ''' handled here, unlike in the sheet handlers.
    ''' </summary>
    Private Sub m_TargetControl_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles m_TargetControl.KeyDown
        If (m_GuideForm Is Nothing OrElse Not m_GuideForm.Visible) Or Not IsExcuteTargetEvent(m_TargetControl) Then
            Exit Sub
        End If

        If e.KeyCode = Keys.Up Or e.KeyCode = Keys.Down Then
            m_GuideForm.MoveSelectRow(e.KeyCode)
        End If
    End Sub

    ''' <summary>
    ''' Only ValueChanged at the configured cell is passed on. The text is read from ActiveCell,
    ''' which assumes the changed cell is the active one.
    ''' </summary>
    Private Sub m_TargetWorkSheet_CellNotify(sender As Object, e As CellNotifyEventArgs) Handles m_TargetWorkSheet.CellNotify
        If (m_GuideForm Is Nothing OrElse Not m_GuideForm.Visible) Or Not IsExcuteTargetEvent(m_TargetWorkSheet) Then
            Exit Sub
        End If

        If e.Name = CellNotifyEvents.ValueChanged Then
            If e.Position.Equals(m_TargetWorkSheetPosition) Then
                m_GuideForm.ChangeTargetText(m_TargetWorkSheet.ActiveCell.Text)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Handled is set so the sheet does not also move its own active cell when Up/Down is used to
    ''' step through the guide.
    ''' </summary>
    Private Sub m_TargetWorkSheet_KeyDown(sender As Object, e As KeyEventArgs) Handles m_TargetWorkSheet.KeyDown
        If Not m_GuideForm Is Nothing And m_TargetWorkSheet.ActivePosition.Equals(m_TargetWorkSheetPosition) Then
            If e.KeyCode = Keys.Up Or e.KeyCode = Keys.Down Then
                m_GuideForm.MoveSelectRow(e.KeyCode)
                e.Handled = True

            End If
        End If
    End Sub

    ''' <summary>
    ''' Same filtering as the Sheet CellNotify handler, using the MultiRowSheet's MPosition.
    ''' </summary>
    Private Sub m_TargetMRowSheet_CellNotify(sender As Object, e As MCellNotifyEventArgs) Handles m_TargetMRowSheet.CellNotify
        If (m_GuideForm Is Nothing OrElse Not m_GuideForm.Visible) Or Not IsExcuteTargetEvent(m_TargetMRowSheet) Then
            Exit Sub
        End If

        If e.Name = CellNotifyEvents.ValueChanged Then
            If e.Position.Equals(m_TargetMRowSheetPosition) Then
                m_GuideForm.ChangeTargetText(m_TargetMRowSheet.ActiveCell.Text)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Up/Down are taken over only when the active cell is the target cell, and are marked handled
    ''' so the MultiRowSheet keeps its position.
    ''' </summary>
    Private Sub m_TargetMRowSheet_KeyDown(sender As Object, e As KeyEventArgs) Handles m_TargetMRowSheet.KeyDown
        If (m_GuideForm Is Nothing OrElse Not m_GuideForm.Visible) Or Not IsExcuteTargetEvent(m_TargetMRowSheet) Then
            Exit Sub
        End If

        If m_TargetMRowSheet.ActivePosition.Equals(m_TargetMRowSheetPosition) Then
            If e.KeyCode = Keys.Up Or e.KeyCode = Keys.Down Then
                m_GuideForm.MoveSelectRow(e.KeyCode)
                e.Handled = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Saves bounds and column widths while the form and its grid still exist.
    ''' </summary>
    Private Sub m_GuideForm_Closing(sender As Object, e As CancelEventArgs) Handles m_GuideForm.Closing
        SaveGuideInfo()
    End Sub

    ''' <summary>
    ''' Clears the reference to the form. A cancel-style GuideClose is raised only when no other
    ''' path has already raised one, for example when the user closes the guide window directly.
    ''' </summary>
    Private Sub m_GuideForm_Closed(sender As Object, e As EventArgs) Handles m_GuideForm.Closed
        m_GuideForm = Nothing
        If Not m_CloseRaised Then
            RaiseEvent GuideClose(Nothing, False)
        End If
    End Sub

    ''' <summary>
    ''' The highlight flag is read before DeleteGuide disposes the form. For example, GuideData
    ''' Nothing with KeepHighlighted True raises GuideClose(Nothing, False).
    ''' </summary>
    Private Sub m_GuideForm_OkClose(ByVal GuideData As System.Data.DataSet) Handles m_GuideForm.OkClose
        m_CloseRaised = True
        Dim KeepHighlighted As Boolean = m_GuideForm.dgdBook.KeepHighlighted
        If GuideData Is Nothing Then KeepHighlighted = False
        DeleteGuide()
        RaiseEvent GuideClose(GuideData, KeepHighlighted)
    End Sub

    ''' <summary>
    ''' Cancel always reports no data and False.
    ''' </summary>
    Private Sub m_GuideForm_CancelClose() Handles m_GuideForm.CancelClose
        m_CloseRaised = True
        DeleteGuide()
        RaiseEvent GuideClose(Nothing, False)
    End Sub

    Private Sub m_GuideForm_GuideAdd(ByVal AddText As String, ByVal GuideData As System.Data.DataSet) Handles m_GuideForm.GuideAdd
        RaiseEvent AddGuide(AddText, GuideData)
    End Sub

    ''' <summary>
    ''' Loads the view named by GuideViewName through FwkGuideLogicGW, using the parent form's
    ''' UserContext. ParentForm must be set first.
    ''' </summary>
    Public Function GetGuideViewData() As System.Data.DataSet
        Dim GuideData As System.Data.DataSet
        Dim UserContext As UserContextData = m_ParentForm.UserContext
        Dim GuideLogicGW As FwkGuideLogicGW = New FwkGuideLogicGW()

        GuideData = GuideLogicGW.GetGuideDataSet(UserContext, m_GuideViewName)

        Return GuideData
    End Function

    Public Function GetNarrowCondition(ByVal TargetText As String) As System.Data.DataSet
        ' A temporary guide form is built only to compute the narrowing data and is disposed
        ' before returning. A guide already open stays as it is.
        Dim tmpForm As New JalnorexGuideForm2(Me, "", "", False)

        Dim NarrowData As System.Data.DataSet = tmpForm.GetNarrowCondition(TargetText)

        ' Waits for any pending async call before the temporary form is disposed.
        If myAsyncResult IsNot Nothing Then
            ParentForm.EndInvoke(myAsyncResult)
        End If
        tmpForm.Dispose()
        Return NarrowData
    End Function

    ''' <summary>
    ''' Requires a guide form to be open, since the call goes straight to m_GuideForm.
    ''' </summary>
    Public Sub AddGuideRow(ByVal GuideData As System.Data.DataSet)
        m_GuideForm.AddGuideRow(GuideData)
    End Sub

    ''' <summary>
    ''' Does nothing when no guide is open.
    ''' </summary>
    Public Sub PageScroll(ByVal IsFoward As Boolean)
        If m_GuideForm IsNot Nothing Then
            m_GuideForm.PageScroll(IsFoward)
        End If
    End Sub

    ''' <summary>
    ''' Forwards to the guide form when one is open. It is Protected, for use by derived components.
    ''' </summary>
    Protected Sub SenderCellClick()
        If m_GuideForm IsNot Nothing Then
            m_GuideForm.SenderCellClick()
        End If
    End Sub

#End Region

#Region " Private Method "
    ''' <summary>
    ''' Builds the storage key, restores the guide's saved bounds and column widths, and then keeps
    ''' the form inside the nearest monitor. The key order matches SaveGuideInfo: GuidePositionID,
    ''' then the control name, then the sheet name plus optional subkey. The method exits when none
    ''' of these is set.
    ''' </summary>
    Private Sub LoadGuideInfo()
        Dim Info As GuideInfoData
        Dim ScreenArea As Rectangle

        Dim ControlName As String
        If m_GuidePositionID IsNot Nothing Then
            ControlName = m_GuidePositionID
        ElseIf m_TargetControl IsNot Nothing Then
            ControlName = m_TargetControl.Name
        ElseIf m_TargetWorkSheet IsNot Nothing Then
            ControlName = m_TargetWorkSheet.Name
            If m_GridGuidePositionSubkey.Trim() <> "" Then
                ControlName += "_" + m_GridGuidePositionSubkey
            End If
        ElseIf m_TargetMRowSheet IsNot Nothing Then
            ControlName = m_TargetMRowSheet.Name
            If m_GridGuidePositionSubkey.Trim() <> "" Then
                ControlName += "_" + m_GridGuidePositionSubkey
            End If
        Else
            Exit Sub
        End If

        ' When nothing has been saved for this key, the method exits and the form keeps the
        ' placement it already has.
        Info = GuideController.Instance.GetGuideInfo(m_ParentForm.FormID, m_ParentForm.HelpID, ControlName)

        If Info Is Nothing Then Exit Sub

        ' Saved offsets are relative to the parent form. For example, a saved Left of 120 with the
        ' parent at X 300 places the guide at 420.
        m_GuideForm.Left = Info.Left + ParentForm.Location.X
        m_GuideForm.Top = Info.Top + ParentForm.Location.Y
        m_GuideForm.Width = Info.Width
        m_GuideForm.Height = Info.Height

        Dim i, j As Integer
        ' Widths are matched by header caption, not by index, so a changed column order keeps its
        ' widths. Saved captions with no match are ignored, and every column sharing a caption
        ' gets the width.
        For i = 0 To Info.ColumnName.Length - 1
            For j = 0 To m_GuideForm.dgdGuide.Columns.Count - 1
                If m_GuideForm.dgdGuide.ColumnHeaders(j).Caption = Info.ColumnName(i) Then
                    m_GuideForm.dgdGuide.Columns(j).Width = Info.ColumnWidth(i)
                End If
            Next
        Next
        ' Setting the bounds above saved the record while the columns still had their default widths.
        SaveGuideInfo()

        ' Clamping works against the working area of the monitor nearest the guide. For example,
        ' with an area from 0 to 1920, Left 1800 and Width 400, the right edge is 2200, so Left
        ' becomes 1520. Right and bottom are checked last, so a guide wider than the area ends
        ' with its left edge off-screen. Each move raises LocationChanged, so the clamped position
        ' is the one that gets saved.
        ScreenArea = MonitorController.GetNearestMonitor(m_GuideForm).WorkingArea

        If (m_GuideForm.Left < ScreenArea.Left) Then
            m_GuideForm.Left = ScreenArea.Left
        End If

        If (m_GuideForm.Top < ScreenArea.Top) Then
            m_GuideForm.Top = ScreenArea.Top
        End If

        If (ScreenArea.Right < m_GuideForm.Left + m_GuideForm.Width) Then
            m_GuideForm.Left = ScreenArea.Right - m_GuideForm.Width
        End If

        If (ScreenArea.Bottom < m_GuideForm.Top + m_GuideForm.Height) Then
            m_GuideForm.Top = ScreenArea.Bottom - m_GuideForm.Height
        End If
    End Sub

    ''' <summary>
    ''' Writes the current bounds and every column's caption and width under the same key
    ''' LoadGuideInfo builds, so both key blocks must change together. It needs m_GuideForm to
    ''' exist; it is called from the form's own Closing, LocationChanged and SizeChanged handlers
    ''' and from LoadGuideInfo.
    ''' </summary>
    Private Sub SaveGuideInfo()
        Dim ControlName As String
        Dim Info As GuideInfoData


        If m_GuidePositionID IsNot Nothing Then
            ControlName = m_GuidePositionID
        ElseIf m_TargetControl IsNot Nothing Then
            ControlName = m_TargetControl.Name
        ElseIf m_TargetWorkSheet IsNot Nothing Then
            ControlName = m_TargetWorkSheet.Name
            If m_GridGuidePositionSubkey.Trim() <> "" Then
                ControlName += "_" + m_GridGuidePositionSubkey
            End If
        ElseIf m_TargetMRowSheet IsNot Nothing Then
            ControlName = m_TargetMRowSheet.Name
            If m_GridGuidePositionSubkey.Trim() <> "" Then
                ControlName += "_" + m_GridGuidePositionSubkey
            End If
        Else
            Exit Sub
        End If

        Info = New GuideInfoData
        Info.FormID = m_ParentForm.FormID
        Info.HelpID = m_ParentForm.HelpID
        Info.Control = ControlName
        ' Stored relative to the parent form. For example, a guide at X 420 with the parent at 300
        ' is saved as 120.
        Info.Left = m_GuideForm.Left - ParentForm.Location.X
        Info.Top = m_GuideForm.Top - ParentForm.Location.Y
        Info.Width = m_GuideForm.Width
        Info.Height = m_GuideForm.Height
        ' ReDim to Count - 1 gives exactly Count elements. With no columns, the arrays end up
        ' empty.
        ReDim Info.ColumnName(m_GuideForm.dgdGuide.Columns.Count - 1)
        ReDim Info.ColumnWidth(m_GuideForm.dgdGuide.Columns.Count - 1)
        Dim i As Integer
        For i = 0 To m_GuideForm.dgdGuide.Columns.Count - 1
            Info.ColumnName(i) = m_GuideForm.dgdGuide.ColumnHeaders(i).Caption
            Info.ColumnWidth(i) = m_GuideForm.dgdGuide.Columns(i).Width
        Next

        GuideController.Instance.SetGuideInfo(Info)
    End Sub
#End Region

    ''' <summary>
    ''' Hiding the parent removes the guide and raises GuideClose(Nothing, False), even when no
    ''' guide was open. A parent shown as a modal dialog is skipped.
    ''' </summary>
    Private Sub m_ParentForm_VisibleChanged(sender As Object, e As EventArgs) Handles m_ParentForm.VisibleChanged
        If Not m_ParentForm.Visible Then
            If m_ParentForm.IsModalDialog Then
                Exit Sub
            End If

            DeleteGuide()
            RaiseEvent GuideClose(Nothing, False)
        End If
    End Sub

    ''' <summary>
    ''' Each move of the guide is stored at once.
    ''' </summary>
    Private Sub m_GuideForm_LocationChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles m_GuideForm.LocationChanged
        SaveGuideInfo()
    End Sub

    ''' <summary>
    ''' Each resize of the guide is stored at once.
    ''' </summary>
    Private Sub m_GuideForm_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles m_GuideForm.SizeChanged
        SaveGuideInfo()
    End Sub

    ''' <summary>
    ''' Waits for any pending async call before the parent form closes.
    ''' </summary>
    Private Sub m_ParentForm_Closing(sender As Object, e As CancelEventArgs) Handles m_ParentForm.Closing
        If myAsyncResult IsNot Nothing Then
            ParentForm.EndInvoke(myAsyncResult)
        End If
    End Sub
End Class
