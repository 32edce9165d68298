' Wraps an ELtax input guide form around one target, a control or a cell of an ElTabelle Sheet or
' MultiRowSheet, and reports the user's choice through GuideClose and AddGuide.
' DisplayGuideForGrid reads the target's text, taking the control first, then the Sheet, then the
' MultiRowSheet, and hands it to DisplayGuide. While the guide is visible, text changes, cell
' changes and Up/Down keys on the target are forwarded to it. OK, cancel, leaving the control and
' hiding the parent each end in DeleteGuide. Guide bounds and column widths are saved through
' GuideController per parent form and target key.
Imports GrapeCity.Win.ElTabelle
Imports Jalnorex.Pap05.Framework.UI.ServiceGateway
Imports Jalnorex.Pap05.Framework.Data
Imports Jalnorex.Pap05.Framework.Library

''' <summary>
''' ELtaxガイドコンポーネント
''' </summary>
''' <remarks></remarks>
Partial Public Class JalnorexGuide2ELtax
    Inherits System.ComponentModel.Component

#Region "メンバー変数定義"

    ' Windowsコンポーネント デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    ' NOTE: 次のプロシージャは、コンポーネント デザイナで必要です。
    ' コンポーネント デザイナを使用して変更できます。 
    ' コード エディタを使って変更しないでください。

    ''' <summary>
    ''' ガイド クローズ イベント
    ''' </summary>
    ''' <param name="SelectData">選択データ</param>
    ''' <param name="IsOKClose">OKクローズ有無</param>
    ''' <remarks></remarks>
    Public Event GuideClose(ByVal SelectData As DataSet, ByVal IsOKClose As Boolean)

    ''' <summary>
    ''' ガイド追加イベント
    ''' </summary>
    ''' <param name="AddText">追加データ</param>
    ''' <param name="SelectData">選択データ</param>
    ''' <remarks></remarks>
    Public Event AddGuide(ByVal AddText As String, ByVal SelectData As DataSet)

    ''' <summary>
    ''' 親フォーム
    ''' </summary>
    ''' <remarks></remarks>
    Private WithEvents m_ParentForm As FormBase

    ''' <summary>
    ''' ガイドフォーム
    ''' </summary>
    ''' <remarks></remarks>
    Protected WithEvents m_GuideForm As JalnorexGuideForm2ELtax

    ''' <summary>
    ''' ターゲットコントロール
    ''' </summary>
    ''' <remarks></remarks>
    Private WithEvents m_TargetControl As Control
    ''' <summary>
    ''' ターゲットMRowSheet
    ''' </summary>
    ''' <remarks></remarks>
    Private WithEvents m_TargetMRowSheet As MultiRowSheet
    ''' <summary>
    ''' ターゲットWorksheet
    ''' </summary>
    ''' <remarks></remarks>
    Private WithEvents m_TargetWorkSheet As Sheet
    ''' <summary>
    ''' 絞込コントロール
    ''' </summary>
    ''' <remarks></remarks>
    Private WithEvents m_NarrowControl As Control
    ''' <summary>
    ''' 絞込MRowSheet
    ''' </summary>
    ''' <remarks></remarks>
    Private WithEvents m_NarrowMRowSheet As MultiRowSheet
    ''' <summary>
    ''' 絞込Worksheet
    ''' </summary>
    ''' <remarks></remarks>
    Private WithEvents m_NarrowWorkSheet As Sheet

    ''' <summary>
    ''' ターゲットMRowSheet位置
    ''' </summary>
    ''' <remarks></remarks>
    Private m_TargetMRowSheetPosition As MPosition
    ''' <summary>
    ''' ターゲットWorksheet位置
    ''' </summary>
    ''' <remarks></remarks>
    Private m_TargetWorkSheetPosition As Position
    ''' <summary>
    ''' 絞込MRowSheet位置
    ''' </summary>
    ''' <remarks></remarks>
    Private m_NarrowMRowSheetPosition As MPosition
    ''' <summary>
    ''' 絞込Worksheet位置
    ''' </summary>
    ''' <remarks></remarks>
    Private m_NarrowWorkSheetPosition As Position


    ''' <summary>
    ''' ガイド出力書式定義
    ''' </summary>
    ''' <remarks></remarks>
    Structure GuideColumnFormat
        ''' <summary>ガイドデータ名称</summary>
        Dim Name As String
        ''' <summary>ガイド出力書式</summary>
        Dim ColumnWidth As Int32
        ''' <summary>ガイド出力有無</summary>
        Dim Visible As Boolean
    End Structure

    ''' <summary>
    ''' ガイド出力書式
    ''' </summary>
    ''' <remarks></remarks>
    Private m_ColumnFormats() As GuideColumnFormat

    ''' <summary>
    ''' データセットのターゲット名称インデックス
    ''' </summary>
    ''' <remarks></remarks>
    Private m_DataIndexTargetName As Integer
    ''' <summary>
    ''' データセットのターゲットコードインデックス
    ''' </summary>
    ''' <remarks></remarks>
    Private m_DataIndexTargetCode As Integer
    ''' <summary>
    ''' データセットの絞込名称インデックス
    ''' </summary>
    ''' <remarks></remarks>
    Private m_DataIndexNarrowName As Integer
    ''' <summary>
    ''' データセットの絞込コードインデックス
    ''' </summary>
    ''' <remarks></remarks>
    Private m_DataIndexNarrowCode As Integer

    ''' <summary>
    ''' ガイド位置決め定義文字列
    ''' </summary>
    ''' <remarks></remarks>
    Private m_GuidePositionID As String

    ''' <summary>
    ''' ガイドビューテーブル名称
    ''' </summary>
    ''' <remarks></remarks>
    Private m_GuideViewName As String
    ''' <summary>
    ''' ガイド追加タイトル
    ''' </summary>
    ''' <remarks></remarks>
    Private m_GuideTitle As String
    ''' <summary>
    ''' ガイド表示位置
    ''' </summary>
    ''' <remarks></remarks>
    Private m_GuidePosition As GuidePos
    ''' <summary>
    ''' ガイド追加機能使用有無
    ''' </summary>
    ''' <remarks></remarks>
    Private m_AddGuide As Boolean
    ''' <summary>
    ''' ビューテーブル接続有無
    ''' </summary>
    ''' <remarks></remarks>
    Private m_IsViewConnect As Boolean
    ''' <summary>
    ''' ガイドフォームタイプ
    ''' </summary>
    ''' <remarks></remarks>
    Private m_GuideFormType As Type
    ''' <summary>
    ''' 絞込有無
    ''' </summary>
    ''' <remarks></remarks>
    Private m_IsNarrow As Boolean
    ''' <summary>
    ''' 絞込固定有無
    ''' </summary>
    ''' <remarks></remarks>
    Private m_NarrowLock As Boolean
    ''' <summary>
    ''' ターゲットエリア定義
    ''' </summary>
    ''' <remarks></remarks>
    Private m_TargetRect As Rectangle

    ''' <summary>
    ''' ガイドサイズ
    ''' </summary>
    ''' <remarks></remarks>
    Private m_GuideSize As Size

    ''' <summary>
    ''' クローズフラグ
    ''' </summary>
    ''' <remarks></remarks>
    Private m_CloseRaised As Boolean

    ''' <summary>ガイド表示エリア有無</summary>
    Private m_IsBigGuide As Boolean

    ''' <summary>
    ''' Font meant for the guide's data sheet, exposed through the Font property.
    ''' </summary>
    Private m_Font As Font

#End Region

    ''' <summary>
    ''' ターゲットテキスト変更時、ガイドの位置決めを行なうかどうか
    ''' </summary>
    ''' <remarks></remarks>
    Private m_isChangeSelectGuide As Boolean

    ''' <summary>
    ''' ガイドのヘッダークリック時、並び替えを行なう場合はTrue、行なわない場合はFalse
    ''' </summary>
    ''' <remarks></remarks>
    Private m_isHeaderSort As Boolean

    ''' <summary>
    ''' 前方一致の場合はTrue、完全一致の場合はFalse
    ''' </summary>
    ''' <remarks></remarks>
    Private m_isPrefixSearch As Boolean

    ''' <summary>
    ''' Extra key part set by DisplayGuideForGrid. When it is not blank, LoadGuideInfo and
    ''' SaveGuideInfo append it to a Sheet or MultiRowSheet name, so one grid can keep several saved
    ''' guide layouts. For example, a grid named grdMain with subkey Code is stored under
    ''' grdMain_Code. DisplayGuide passes an empty string, which adds no suffix.
    ''' </summary>
    Private m_GridGuidePositionSubkey As String

    ''' <summary>
    ''' Pending asynchronous call. DeleteGuide, GetNarrowCondition and the parent's Closing handler
    ''' each wait for it with ParentForm.EndInvoke while it is set.
    ''' </summary>
    Private myAsyncResult As IAsyncResult


    ''' <summary>
    ''' 税目区分
    ''' </summary>
    Private _ZeimokuKbn As String

    ''' <summary>
    ''' 地方公共団体コード
    ''' </summary>
    Private _ChihoKokyoCode As String

    ''' <summary>
    ''' 電子申告地方税納付の場合True、それ以外の場合False
    ''' </summary>
    ''' <remarks></remarks>
    Private _IsDssNofu As Boolean


#Region "コンストラクタ"

    ''' <summary>
    ''' Designer constructor. It runs the parameterless constructor first, then adds this component
    ''' to the container, so disposing the container also disposes the component.
    ''' </summary>
    Public Sub New(ByVal Container As System.ComponentModel.IContainer)
        MyClass.New()
        'Windows フォーム デザイナでサポートするために必要
        Container.Add(Me)
    End Sub

    ''' <summary>
    ''' On explicit disposal this releases only the designer components container. The guide form is
    ''' disposed through DeleteGuide, not here.
    ''' </summary>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
    End Sub

#End Region

#Region "プロパティ"

    ''' <summary>
    ''' ガイドフォームタイプ
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <System.ComponentModel.Browsable(False)> _
    <System.ComponentModel.Category("Jalnorex")> _
    <System.ComponentModel.Description("表示する入力ガイドの型を設定・取得します。")> _
    Public Property GuideFormType() As Type
        Get
            Return m_GuideFormType
        End Get
        Set(ByVal Value As Type)
            m_GuideFormType = Value
        End Set
    End Property

    ''' <summary>
    ''' ガイドビューテーブル名称
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <System.ComponentModel.Category("Jalnorex")> _
    <System.ComponentModel.Description("入力ガイドに与えるビューテーブル名を取得 または設定します。")> _
    <System.ComponentModel.DefaultValue("")> _
    Public Property GuideViewName() As String
        Get
            Return m_GuideViewName
        End Get
        Set(ByVal Value As String)
            m_GuideViewName = Value
        End Set
    End Property


    ''' <summary>
    ''' The parent form is held WithEvents, so assigning it hooks VisibleChanged and Closing. It
    ''' must be set before a guide is shown or deleted, because DeleteGuide, GetGuideViewData,
    ''' LoadGuideInfo and SaveGuideInfo all read it directly.
    ''' </summary>
    <System.ComponentModel.Category("Jalnorex")> _
    <System.ComponentModel.Description("親フォームを指定します。")> _
    Public Property ParentForm() As FormBase
        Get
            Return m_ParentForm
        End Get
        Set(ByVal Value As FormBase)
            m_ParentForm = Value
        End Set
    End Property

    ''' <summary>
    ''' Designer serialization hook found by naming convention. The parent reference is written to
    ''' designer code only when one is set, and ResetParentForm clears it from the property grid.
    ''' </summary>
    Private Function ShouldSerializeParentForm() As Boolean
        Return Not (m_ParentForm Is Nothing)
    End Function

    Private Sub ResetParentForm()
        m_ParentForm = Nothing
    End Sub


    ''' <summary>
    ''' ガイドタイトル
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <System.ComponentModel.Category("Jalnorex")> _
    <System.ComponentModel.Description("入力ガイドのタイトルバーに表示する内容を取得 または設定します。")> _
    <System.ComponentModel.DefaultValue("")> _
    Public Property GuideTitle() As String
        Get
            Return m_GuideTitle
        End Get
        Set(ByVal Value As String)
            m_GuideTitle = Value
        End Set
    End Property

    ''' <summary>
    ''' ガイドポジション
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <System.ComponentModel.Category("Jalnorex")> _
    <System.ComponentModel.Description("入力ガイドの表示位置を取得 または設定します。")> _
    <System.ComponentModel.DefaultValue(GetType(GuidePos), "AutoPotision")> _
    Public Property GuidePosition() As GuidePos
        Get
            Return m_GuidePosition
        End Get
        Set(ByVal Value As GuidePos)
            m_GuidePosition = Value
        End Set
    End Property

#Region "ターゲット"

    ''' <summary>
    ''' ターゲットコントロール
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <System.ComponentModel.Category("Jalnorex")> _
    <System.ComponentModel.Description("入力内容を入力ガイドの選択に連動させるコントロールを取得 または設定します。")> _
    Public Property TargetControl() As Control
        Get
            Return m_TargetControl
        End Get
        Set(ByVal Value As Control)
            ' Because the field is WithEvents, assigning a control moves the Enter, Leave,
            ' TextChanged and KeyDown handlers to it. A non-Nothing control also outranks both
            ' sheets in IsExcuteTargetEvent.
            m_TargetControl = Value
        End Set
    End Property

    ''' <summary>
    ''' ガイドの表示位置を決めるためのID
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <System.ComponentModel.Category("Jalnorex")> _
    <System.ComponentModel.Browsable(False)> _
    <System.ComponentModel.Description("ガイドの表示位置を決めるためのIDを取得 または設定します。")> _
    Public Property GuidePositionID() As String
        Get
            Return m_GuidePositionID
        End Get
        Set(ByVal Value As String)
            ' When this ID is not Nothing, it alone is the key for saved guide bounds. It
            ' overrides the target's name and the grid subkey in both LoadGuideInfo and
            ' SaveGuideInfo.
            m_GuidePositionID = Value
        End Set
    End Property

    Private Function ShouldSerializeTargetControl() As Boolean
        Return Not (m_TargetControl Is Nothing)
    End Function

    Private Sub ResetTargetControl()
        m_TargetControl = Nothing
    End Sub

    ''' <summary>
    ''' ターゲットMRowSheet
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <System.ComponentModel.Category("Jalnorex")> _
    <System.ComponentModel.Description("入力内容を入力ガイドの選択に連動させるMultiRowSheetを取得 または設定します。")> _
    Public Property TargetMRowSheet() As MultiRowSheet
        Get
            Return m_TargetMRowSheet
        End Get
        Set(ByVal Value As MultiRowSheet)
            ' The MultiRowSheet target takes effect only when neither TargetControl nor
            ' TargetWorkSheet is set.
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
    ''' ターゲットMRowSheet内のセルの位置
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <System.ComponentModel.Category("Jalnorex")> _
     <System.ComponentModel.Description("入力内容を入力ガイドの選択に連動させるMultiRowSheet内のセルの位置を取得 または設定します。")> _
   Public Property TargetMRowSheetPosition() As MPosition
        Get
            Return m_TargetMRowSheetPosition
        End Get
        Set(ByVal Value As MPosition)
            ' Cell that must be active before the MultiRowSheet's key and cell-change events reach
            ' the guide. It is compared with Equals against the active position or the event's
            ' position.
            m_TargetMRowSheetPosition = Value
        End Set
    End Property

    ''' <summary>
    ''' ターゲットWorksheet
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <System.ComponentModel.Category("Jalnorex")> _
    <System.ComponentModel.Description("入力内容を入力ガイドの選択に連動させるSheetを取得 または設定します。")> _
    Public Property TargetWorkSheet() As Sheet
        Get
            Return m_TargetWorkSheet
        End Get
        Set(ByVal Value As Sheet)
            ' The Sheet target takes effect only when TargetControl is Nothing; it then outranks
            ' the MultiRowSheet.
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
    ''' ターゲットWorksheet内のセル
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <System.ComponentModel.Category("Jalnorex")> _
    <System.ComponentModel.Description("入力内容を入力ガイドの選択に連動させるSheetを内のセル取得 または設定します。")> _
  Public Property TargetWorkSheetPosition() As Position
        Get
            Return m_TargetWorkSheetPosition
        End Get
        Set(ByVal Value As Position)
            ' This Sheet cell supplies the text when the guide opens, and it must be the active
            ' cell before Up/Down keys are forwarded to the guide.
            m_TargetWorkSheetPosition = Value
        End Set
    End Property
#End Region

    ''' <summary>
    ''' ガイド出力書式
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <System.ComponentModel.Category("Jalnorex")> _
    <System.ComponentModel.Description("入力ガイド表示書式を取得 または設定します。")> _
    Public Property ColumnFormats() As GuideColumnFormat()
        Get
            Return m_ColumnFormats
        End Get
        Set(ByVal Value As GuideColumnFormat())
            ' The array reference itself is kept, so later changes to its elements are visible
            ' through this property.
            m_ColumnFormats = Value
        End Set
    End Property

    ''' <summary>
    ''' ターゲット名称インデックス
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <System.ComponentModel.Category("Jalnorex")> _
    <System.ComponentModel.Description("入力ガイド表示データセットの、コントロール入力に連動する名称列のインデックスを取得 または設定します。")> _
  <System.ComponentModel.DefaultValue(0)> _
    Public Property DataIndexTargetName() As Integer
        Get
            Return m_DataIndexTargetName
        End Get
        Set(ByVal Value As Integer)
            m_DataIndexTargetName = Value
        End Set
    End Property

    ''' <summary>
    ''' ターゲットコードインデックス
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <System.ComponentModel.Category("Jalnorex")> _
    <System.ComponentModel.Description("入力ガイド表示データセットの、コントロール入力に連動するコード列のインデックスを取得 または設定します。")> _
    <System.ComponentModel.DefaultValue(0)> _
    Public Property DataIndexTargetCode() As Integer
        Get
            Return m_DataIndexTargetCode
        End Get
        Set(ByVal Value As Integer)
            m_DataIndexTargetCode = Value
        End Set
    End Property

    ''' <summary>
    ''' 絞込名称インデックス
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <System.ComponentModel.Category("Jalnorex")> _
    <System.ComponentModel.Description("入力ガイド表示データセットの、絞込み条件に対応する名称列のインデックスを取得 または設定します。")> _
  <System.ComponentModel.DefaultValue(0)> _
    Public Property DataIndexNarrowName() As Integer
        Get
            Return m_DataIndexNarrowName
        End Get
        Set(ByVal Value As Integer)
            m_DataIndexNarrowName = Value
        End Set
    End Property

    ''' <summary>
    ''' 絞込コードインデックス
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <System.ComponentModel.Category("Jalnorex")> _
    <System.ComponentModel.DefaultValue(0)> _
    <System.ComponentModel.Description("入力ガイド表示データセットの、絞込み条件に対応するコード列のインデックスを取得 または設定します。")> _
    Public Property DataIndexNarrowCode() As Integer
        Get
            Return m_DataIndexNarrowCode
        End Get
        Set(ByVal Value As Integer)
            m_DataIndexNarrowCode = Value
        End Set
    End Property

    ''' <summary>
    ''' ターゲットエリア
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <System.ComponentModel.Browsable(False)> _
    Public ReadOnly Property TargetRect() As Rectangle
        Get
            Return m_TargetRect
        End Get
    End Property

    ''' <summary>
    ''' 絞込有無
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks> 
    <System.ComponentModel.Description("入力ガイドの絞込条件を使用するかを取得 または設定します。")> _
    <System.ComponentModel.Category("Jalnorex")> _
    <System.ComponentModel.DefaultValue(False)> _
    Public Property IsNarrow() As Boolean
        Get
            Return m_IsNarrow
        End Get
        Set(ByVal Value As Boolean)
            m_IsNarrow = Value
        End Set
    End Property

    <System.ComponentModel.Category("Jalnorex")> _
    <System.ComponentModel.Description("入力ガイドの絞込条件と連動するコントロールを取得 または設定します。")> _
    Public Property NarrowControl() As Control
        Get
            Return m_NarrowControl
        End Get
        Set(ByVal Value As Control)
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
    ''' 絞込MRowSheet
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <System.ComponentModel.Category("Jalnorex")> _
    <System.ComponentModel.Description("入力ガイドの絞込条件と連動するMultiRowSheetを取得 または設定します。")> _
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
    ''' 絞込MRowSheet内のセルの位置
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <System.ComponentModel.Category("Jalnorex")> _
        <System.ComponentModel.Description("入力ガイドの絞込条件と連動するMultiRowSheet内のセルの位置を取得 または設定します。")> _
   Public Property NarrowMRowSheetPosition() As MPosition
        Get
            Return m_NarrowMRowSheetPosition
        End Get
        Set(ByVal Value As MPosition)
            m_NarrowMRowSheetPosition = Value
        End Set
    End Property

    ''' <summary>
    ''' 絞込Worksheet
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <System.ComponentModel.Category("Jalnorex")> _
    <System.ComponentModel.Description("入力内容を入力ガイドの選択に反映させるSheetを取得 または設定します。")> _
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
    ''' 絞込Worksheet内のセルの位置
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <System.ComponentModel.Category("Jalnorex")> _
    <System.ComponentModel.Description("入力内容を入力ガイドの選択に反映させるSheet内のセルを取得 または設定します。")> _
  Public Property NarrowWorkSheetPosition() As Position
        Get
            Return m_NarrowWorkSheetPosition
        End Get
        Set(ByVal Value As Position)
            m_NarrowWorkSheetPosition = Value
        End Set
    End Property

    ''' <summary>
    ''' 絞込有無
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <System.ComponentModel.Category("Jalnorex")> _
     <System.ComponentModel.Description("入力ガイドの絞込条件リストを固定するかを取得 または設定します。")> _
    <System.ComponentModel.DefaultValue(False)> _
    Public Property NarrowLock() As Boolean
        Get
            Return m_NarrowLock
        End Get
        Set(ByVal Value As Boolean)
            m_NarrowLock = Value
        End Set
    End Property

    ''' <summary>
    ''' ガイド追加機能使用有無
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <System.ComponentModel.Category("Jalnorex")> _
    <System.ComponentModel.Description("入力ガイドのガイド登録機能を使用するかを取得 または設定します。")> _
    <System.ComponentModel.DefaultValue(False)> _
    Public Property IsAddGuide() As Boolean
        Get
            Return m_AddGuide
        End Get
        Set(ByVal Value As Boolean)
            m_AddGuide = Value
        End Set
    End Property

    ''' <summary>
    ''' ガイドフォームサイズ
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <System.ComponentModel.Category("Jalnorex")> _
      <System.ComponentModel.Description("入力ガイドの画面サイズを取得 または設定します。")> _
    Public Property GuideSize() As Size
        Get
            Return m_GuideSize
        End Get
        Set(ByVal Value As Size)
            m_GuideSize = Value
        End Set
    End Property

    ''' <summary>
    ''' ビューテーブル接続有無
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <System.ComponentModel.Category("Jalnorex")> _
   <System.ComponentModel.Description("ガイド表示時にビューテーブルから情報を取得する場合True、取得しない場合False")> _
    <System.ComponentModel.DefaultValue(False)> _
    Public Property IsViewConnect() As Boolean
        Get
            Return m_IsViewConnect
        End Get
        Set(ByVal Value As Boolean)
            m_IsViewConnect = Value
        End Set
    End Property

    ''' <summary>
    ''' ガイドエリア有無取得・設定
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <System.ComponentModel.Category("Jalnorex")> _
    <System.ComponentModel.Description("ガイド表示エリアを大きく使用する場合はTrue、絞込みドロップと登録ボタンを表示する場合はFalse")> _
    <System.ComponentModel.DefaultValue(False)> _
    Public Property IsBigGuide() As Boolean
        Get
            Return m_IsBigGuide
        End Get
        Set(ByVal Value As Boolean)
            m_IsBigGuide = Value
        End Set
    End Property

    ''' <summary>
    ''' データシート
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <System.ComponentModel.Category("Jalnorex")> _
    <System.ComponentModel.Description("ガイドデータシートです。")> _
    <System.ComponentModel.Browsable(False)> _
    Protected Property DgdGuide() As Sheet
        Get
            ' Reads through to the open guide form's data sheet. It returns Nothing after
            ' DeleteGuide and before the next display, so callers must allow for that.
            If Not m_GuideForm Is Nothing Then
                Return m_GuideForm.dgdGuide
            End If
            Return Nothing
        End Get
        Set(ByVal Value As Sheet)
            If Not m_GuideForm Is Nothing Then
                ' Assigning while no guide form exists has no effect.
                m_GuideForm.dgdGuide = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' データビュー
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <System.ComponentModel.Category("Jalnorex")> _
    <System.ComponentModel.Browsable(False)> _
    <System.ComponentModel.Description("データビューです。")> _
    Protected Property GuideView() As DataView
        Get
            If Not m_GuideForm Is Nothing Then
                ' Same pass-through as DgdGuide, here for the guide form's data view.
                Return m_GuideForm.GuideView
            End If
            Return Nothing
        End Get
        Set(ByVal Value As DataView)
            If Not m_GuideForm Is Nothing Then
                m_GuideForm.GuideView = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' フォント
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <System.ComponentModel.Browsable(False)> _
    <System.ComponentModel.Category("Jalnorex")> _
    <System.ComponentModel.Description("データシートのフォントを設定または取得します。")> _
    Public Property Font() As Font
        Get
            Return (m_Font)
        End Get
        Set(ByVal Value As Font)
            m_Font = Value
        End Set
    End Property

    ''' <summary>
    ''' ターゲットテキスト変更時、ガイドの位置決めを行なうかどうか
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <System.ComponentModel.Browsable(False)> _
    <System.ComponentModel.Category("Jalnorex")> _
    <System.ComponentModel.Description("ターゲットテキスト変更時、ガイドの位置決めを行なうかどうかを取得 または設定します。")> _
    <System.ComponentModel.DefaultValue(False)> _
    Public Property isChangeSelectGuide() As Boolean
        Get
            Return Me.m_isChangeSelectGuide
        End Get
        Set(ByVal value As Boolean)
            Me.m_isChangeSelectGuide = value
        End Set
    End Property

    ''' <summary>
    ''' ガイドのヘッダークリック時、並び替えを行なう場合はTrue、行なわない場合はFalse
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <System.ComponentModel.Category("Jalnorex")> _
    <System.ComponentModel.Description("ガイドのヘッダークリック時、並び替えを行なう場合はTrue、行なわない場合はFalse")> _
    <System.ComponentModel.DefaultValue(False)> _
    Public Property isHeaderSort() As Boolean
        Get
            Return Me.m_isHeaderSort
        End Get
        Set(ByVal value As Boolean)
            Me.m_isHeaderSort = value
        End Set
    End Property

    ''' <summary>
    ''' 前方一致の場合はTrue、完全一致の場合はFalse
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <System.ComponentModel.Category("Jalnorex")> _
    <System.ComponentModel.Description("前方一致の場合はTrue、完全一致の場合はFalse")> _
    <System.ComponentModel.DefaultValue(False)> _
    Public Property isPrefixSearch() As Boolean
        Get
            Return Me.m_isPrefixSearch
        End Get
        Set(ByVal value As Boolean)
            Me.m_isPrefixSearch = value
        End Set
    End Property

    ''' <summary>
    ''' 税目区分
    ''' </summary>
    <System.ComponentModel.Category("Jalnorex")> _
    <System.ComponentModel.Description("税目区分を取得 または設定します。")> _
    <System.ComponentModel.DefaultValue("")> _
    Public Property ZeimokuKbn() As String
        Get
            Return Me._ZeimokuKbn
        End Get
        Set(ByVal value As String)
            Me._ZeimokuKbn = value
        End Set
    End Property

    ''' <summary>
    ''' 地方公共団体コード
    ''' </summary>
    <System.ComponentModel.Category("Jalnorex")> _
    <System.ComponentModel.Description("地方公共団体コードを取得 または設定します。")> _
    <System.ComponentModel.DefaultValue("")> _
    Public Property ChihoKokyoCode() As String
        Get
            Return Me._ChihoKokyoCode
        End Get
        Set(ByVal value As String)
            Me._ChihoKokyoCode = value
        End Set
    End Property

    ''' <summary>
    ''' 電子申告地方税納付の場合True、それ以外の場合False
    ''' </summary>
    <System.ComponentModel.Category("Jalnorex")> _
    <System.ComponentModel.Description("電子申告地方税納付の場合True、それ以外の場合False")> _
    <System.ComponentModel.DefaultValue(False)> _
    Public Property IsDssNofu() As Boolean
        Get
            Return Me._IsDssNofu
        End Get
        Set(ByVal value As Boolean)
            Me._IsDssNofu = value
        End Set
    End Property

#End Region

#Region "ガイドイベント"

    ''' <summary>
    ''' 入力ガイド表示処理
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub DisplayGuide(Optional ByVal GuideData As DataSet = Nothing)
        ' Entry point for non-grid use. It passes an empty subkey, so saved bounds use the plain
        ' target key.
        DisplayGuideForGrid("", GuideData)
    End Sub

    ''' <summary>
    ''' 入力ガイド表示処理
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub DisplayGuideForGrid(ByVal positionSubkey As String, Optional ByVal GuideData As DataSet = Nothing)
        Try
            ' Stored first, because LoadGuideInfo and SaveGuideInfo build the position key from it
            ' while the guide is being shown and moved.
            m_GridGuidePositionSubkey = positionSubkey

            ' Stays Nothing when no target is configured, and DisplayGuide then receives Nothing.
            Dim TargetText As String

            ' Uses the same priority as IsExcuteTargetEvent: the control, then the Sheet, then the
            ' MultiRowSheet. For grids it reads the configured cell, not necessarily the active
            ' one.
            If IsExcuteTargetEvent(TargetControl) Then
                TargetText = TargetControl.Text
            ElseIf IsExcuteTargetEvent(TargetWorkSheet) Then
                ' The Sheet indexer takes column then row. The MultiRowSheet indexer below takes
                ' MRow, then column, then row.
                TargetText = TargetWorkSheet(TargetWorkSheetPosition.Column, _
                                                                    TargetWorkSheetPosition.Row).Text
            ElseIf IsExcuteTargetEvent(TargetMRowSheet) Then
                TargetText = TargetMRowSheet(TargetMRowSheetPosition.MRow, _
                                                                    TargetMRowSheetPosition.Column, _
                                                                           TargetMRowSheetPosition.Row).Text
            End If

            ' Delegates to the overload that shows the guide with this text and any preloaded data
            ' set.
            DisplayGuide(TargetText, GuideData)

        Catch ex As Pap05Exception
            ' Framework exceptions are rethrown as they are. Any other failure is wrapped with a
            ' fixed message, and the original is kept as the inner exception.
            Throw ex

        Catch ex As Exception
            Throw New Pap05InvalidOperationException("入力ガイドが表示できませんでした。", ex)

        End Try
    End Sub

    ''' <summary>
    ''' Worksheet用入力ガイド表示処理
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub DiplayGuideForWorkSheet()
        ' Opens the guide only when the Sheet is the effective target and its active cell is the
        ' configured one. The active cell's text seeds the guide.
        If Me.IsExcuteTargetEvent(Me.m_TargetWorkSheet) And m_TargetWorkSheet.ActivePosition.Equals( _
                Me.m_TargetWorkSheetPosition) Then
            DisplayGuide(m_TargetWorkSheet.ActiveCell.Text)
        End If
    End Sub

    ''' <summary>
    ''' MultiRowSheet用入力ガイド表示処理
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub DiplayGuideForMRowSheet()
        ' MultiRowSheet counterpart: the guide opens only for the effective target with the
        ' configured cell active, seeded from that cell's text.
        If Me.IsExcuteTargetEvent(Me.m_TargetMRowSheet) And Me.m_TargetMRowSheet.ActivePosition.Equals( _
                          Me.m_TargetMRowSheetPosition) Then
            DisplayGuide(Me.m_TargetMRowSheet.ActiveCell.Text)
        End If
    End Sub

    ''' <summary>
    ''' 入力ガイド削除処理
    ''' </summary>
    ''' <remarks></remarks>
    Public Function DeleteGuide() As DataSet
        '* 2017.7.28 Release_20163
        '    パフォ向上対応 Tag="AddRow"
        '    GetActiveGuideDataで現在アクティブのセルの内部コードが存在する場合、取得データをセットする処理内でのAddRow動作が途中で終了することがあり、
        '    m_GuideForm.Dispose() すると、取得データが削除されるというフリーズに似た現象が発生していたため、
        '    DeleteGuideのタイミングで、listにAddしている行数分のiasyncResultのEndinvokを終えていないかcallbackが終わっていない場合はここで終わらせる。
        If Not Me.myAsyncResult Is Nothing Then
            ' EndInvoke blocks the calling thread until the pending call completes, so the guide
            ' form is only disposed after that work is done.
            Me.ParentForm.EndInvoke(Me.myAsyncResult)
        End If

        ' Returns Nothing when no guide form is open.
        Dim DeletingGuideData As System.Data.DataSet = Nothing
        If Not (m_GuideForm Is Nothing) Then
            ' The active row's data is read before Dispose, because the form and its sheet cannot
            ' be queried afterwards.
            DeletingGuideData = m_GuideForm.GetActiveGuideData
            m_GuideForm.Dispose()
            ' Clearing the field also detaches the form's WithEvents handlers. It makes the
            ' visibility checks in the target handlers skip until a guide is shown again.
            Me.m_GuideForm = Nothing

            '常にデザイナからフォームが表示されているような錯覚に陥らないようにする
            Me.ParentForm.Invalidate()
            ' Repaints the parent and gives it focus back once the guide window is gone.
            Me.ParentForm.Activate()
        End If

        Return DeletingGuideData
    End Function

#Region "イベント関連処理"

    ''' <summary>
    ''' TargetControl用裏コントロール
    ''' </summary>
    ''' <param name="HandleControl"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function IsExcuteTargetEvent(ByVal HandleControl As Object) As Boolean
        ' Decides which configured target drives the guide. A control always does; the Sheet does
        ' only when there is no control; the MultiRowSheet does only when neither is set. Any
        ' other object, or Nothing, gives False. For example, with both a control and a Sheet set,
        ' Sheet events are ignored.
        If HandleControl Is Nothing Then Return False

        If HandleControl Is Me.m_TargetControl Then
            Return True

        ElseIf HandleControl Is Me.m_TargetWorkSheet Then
            Return (Me.m_TargetControl Is Nothing)

        ElseIf HandleControl Is Me.m_TargetMRowSheet Then
            Return Me.m_TargetControl Is Nothing And Me.m_TargetWorkSheet Is Nothing
        End If
    End Function

    ''' <summary>
    ''' コントロールenter処理
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub m_TargetControl_Enter(ByVal sender As Object, ByVal e As EventArgs) Handles m_TargetControl.Enter
        ' Entering the control opens the guide only when IsViewConnect is True. Otherwise a caller
        ' has to open it through DisplayGuide.
        If Me.m_IsViewConnect Then
            DisplayGuide(Me.m_TargetControl.Text)
        End If
    End Sub

    ''' <summary>
    ''' コントロールleave処理
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub m_TargetControl_Leave(ByVal sender As Object, ByVal e As EventArgs) Handles m_TargetControl.Leave
        If Not (Me.m_GuideForm Is Nothing) Then
            ' Set before DeleteGuide, so that if Closed fires while the form goes away it does not
            ' report a second, empty close.
            Me.m_CloseRaised = True

            ' The selection and highlight state are captured first, because DeleteGuide disposes
            ' the form and sets the field to Nothing.
            Dim SelectData As DataSet = Me.m_GuideForm.GetActiveGuideData
            Dim IsHightrightKeep As Boolean = Me.m_GuideForm.dgdBook.KeepHighlighted

            Me.DeleteGuide()

            ' Subscribers receive the sheet's KeepHighlighted value as the IsOKClose argument.
            RaiseEvent GuideClose(SelectData, IsHightrightKeep)
        End If
    End Sub

    ''' <summary>
    ''' コントロールTextChanged処理
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub m_TargetControl_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles m_TargetControl.TextChanged
        ' skipEvent is 1 when the guide is closed or hidden, or when the control is not the
        ' effective target. The 0/1 values are combined with Or and tested as a Boolean, so any 1
        ' exits. For example, a visible guide with the control as target gives 0 Or 0 = 0, and the
        ' text is forwarded.
        Dim skipEvent = If(Not (Me.m_GuideForm Is Nothing) AndAlso Me.m_GuideForm.Visible, 0, 1) Or _
                                              If(Not IsExcuteTargetEvent(Me.m_TargetControl), 1, 0)
        If skipEvent Then
            Exit Sub
        End If
        ' Repositions the guide's selection to match the edited text while the guide stays open.
        Me.m_GuideForm.ChangeTargetText(Me.m_TargetControl.Text)
    End Sub

    ''' <summary>
    ''' Keydown処理
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub m_TargetControl_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles m_TargetControl.KeyDown
        Dim skipEvent = If(Not (Me.m_GuideForm Is Nothing) AndAlso Me.m_GuideForm.Visible, 0, 1) Or _
                                     If(Not IsExcuteTargetEvent(Me.m_TargetControl), 1, 0)
        If skipEvent Then
            Exit Sub
        End If

        ' Only Up and Down are forwarded. They are not marked handled, so the control still
        ' receives them as well.
        If e.KeyCode = Keys.Up Or e.KeyCode = Keys.Down Then
            Me.m_GuideForm.MoveSelectRow(e.KeyCode)
        End If
    End Sub

    ''' <summary>
    ''' WorkBookコントロールcellNotify処理
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub m_TargetWorkSheet_CellNotify(ByVal sender As Object, ByVal e As GrapeCity.Win.ElTabelle.CellNotifyEventArgs) Handles m_TargetWorkSheet.CellNotify
        Dim skipEvent = If(Not (Me.m_GuideForm Is Nothing) AndAlso Me.m_GuideForm.Visible, 0, 1) Or _
                                        If(Not IsExcuteTargetEvent(Me.m_TargetWorkSheet), 1, 0)
        If skipEvent Then
            Exit Sub
        End If

        ' Only activation changes matter, and only when the newly active cell is the configured
        ' one. That cell's text then repositions the guide.
        If e.Name = GrapeCity.Win.ElTabelle.CellNotifyEvents.ActiveCellChanged Then
            If e.Position.Equals(Me.m_TargetWorkSheetPosition) Then
                Me.m_GuideForm.ChangeTargetText(Me.m_TargetWorkSheet.ActiveCell.Text)
            End If
        End If
    End Sub

    ''' <summary>
    ''' WorkBookコントロールKeydown処理
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub m_TargetWorkSheet_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles m_TargetWorkSheet.KeyDown
        ' This handler checks only that a guide form exists and that the configured cell is
        ' active. It does not test visibility or target priority as the other key handlers do.
        If Not Me.m_GuideForm Is Nothing And _
                    Me.m_TargetWorkSheet.ActivePosition.Equals(Me.m_TargetWorkSheetPosition) Then
            If e.KeyCode = Keys.Up Or e.KeyCode = Keys.Down Then
                Me.m_GuideForm.MoveSelectRow(e.KeyCode)
                ' Marking the keys handled stops the Sheet from moving its own active cell, so the
                ' arrows move the guide's selection instead.
                e.Handled = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' MultiRowSheetコントロールCellNotify処理
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub m_TargetMRowSheet_CellNotify(ByVal sender As Object, ByVal e As GrapeCity.Win.ElTabelle.MCellNotifyEventArgs) Handles m_TargetMRowSheet.CellNotify
        Dim skipEvent = If(Not (Me.m_GuideForm Is Nothing) AndAlso Me.m_GuideForm.Visible, 0, 1) Or _
                                                          If(Not IsExcuteTargetEvent(Me.m_TargetMRowSheet), 1, 0)
        If skipEvent Then
            Exit Sub
        End If

        ' As for the Sheet, only a change to the configured cell is forwarded, and that cell's
        ' text drives the guide.
        If e.Name = GrapeCity.Win.ElTabelle.CellNotifyEvents.ActiveCellChanged Then
            If e.Position.Equals(Me.m_TargetMRowSheetPosition) Then
                Me.m_GuideForm.ChangeTargetText(Me.m_TargetMRowSheet.ActiveCell.Text)
            End If
        End If
    End Sub

    ''' <summary>
    ''' MultiRowSheetコントロールKeydown処理
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub m_TargetMRowSheet_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles m_TargetMRowSheet.KeyDown
        Dim skipEvent = If(Not (Me.m_GuideForm Is Nothing) AndAlso Me.m_GuideForm.Visible, 0, 1) Or _
                                                      If(Not IsExcuteTargetEvent(Me.m_TargetMRowSheet), 1, 0)
        If skipEvent Then
            Exit Sub
        End If

        If Me.m_TargetMRowSheet.ActivePosition.Equals(Me.m_TargetMRowSheetPosition) Then
            If e.KeyCode = Keys.Up Or e.KeyCode = Keys.Down Then
                Me.m_GuideForm.MoveSelectRow(e.KeyCode)
                ' Handled arrows stay with the guide rather than moving the MultiRowSheet's active
                ' cell.
                e.Handled = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' ガイドクローズ処理
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub m_GuideForm_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles m_GuideForm.Closing
        ' Saves bounds and column widths while the form still exists, before Closed clears the
        ' field.
        SaveGuideInfo()
    End Sub

    ''' <summary>
    ''' ガイドフォームクローズ処理
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub m_GuideForm_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles m_GuideForm.Closed
        ' The field is cleared first so that nothing later uses the closing form. GuideClose with
        ' no data is raised only if no other path has already reported this close.
        Me.m_GuideForm = Nothing

        If Not Me.m_CloseRaised Then
            RaiseEvent GuideClose(Nothing, False)
        End If
    End Sub

    ''' <summary>
    ''' ガイドOKクローズ処理
    ''' </summary>
    ''' <param name="GuideData">ガイドデータ</param>
    ''' <remarks></remarks>
    Private Sub m_GuideForm_OkClose(ByVal GuideData As DataSet) Handles m_GuideForm.OkClose
        Dim GuideForm_IsHightrightKeep As Boolean
        Me.m_CloseRaised = True

        ' Highlight flag rules: it is True when the add-guide entry was chosen, otherwise the
        ' sheet's KeepHighlighted value, and it is forced False when no data came back. For
        ' example, the add-guide entry chosen with GuideData Nothing ends as False.
        If Me.m_GuideForm.isAddGuideSelected Then
            GuideForm_IsHightrightKeep = True
        Else
            GuideForm_IsHightrightKeep = Me.m_GuideForm.dgdBook.KeepHighlighted
        End If

        If GuideData Is Nothing Then
            GuideForm_IsHightrightKeep = False
        End If

        ' The form is deleted before raising, so handlers already see m_GuideForm as Nothing and
        ' may open a new guide.
        Me.DeleteGuide()
        RaiseEvent GuideClose(GuideData, GuideForm_IsHightrightKeep)
    End Sub

    ''' <summary>
    ''' ガイドキャンセルクローズ処理
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub m_GuideForm_CancelClose() Handles m_GuideForm.CancelClose
        ' Marks the close as reported before DeleteGuide, so Closed does not raise GuideClose a
        ' second time.
        Me.m_CloseRaised = True

        Me.DeleteGuide()
        RaiseEvent GuideClose(Nothing, False)
    End Sub

    ''' <summary>
    ''' ガイドデータ追加処理
    ''' </summary>
    ''' <param name="AddText"></param>
    ''' <param name="GuideData"></param>
    ''' <remarks></remarks>
    Private Sub m_GuideForm_GuideAdd(ByVal AddText As String, ByVal GuideData As DataSet) Handles m_GuideForm.GuideAdd
        ' Relays the form's add request to the host with its text and data unchanged.
        RaiseEvent AddGuide(AddText, GuideData)
    End Sub

#End Region

#End Region

#Region "ガイドサービス"

    ''' <summary>
    ''' ガイドデータの取得
    ''' </summary>
    ''' <returns>ガイドデータ</returns>
    ''' <remarks></remarks>
    Public Function GetGuideViewData() As DataSet
        ' ParentForm must be set, because its UserContext goes to the gateway. The view named by
        ' GuideViewName is fetched again on every call.
        Dim GuideData As DataSet
        'サーバとの接続処理記述


        Dim userInfo As UserContextData = Me.ParentForm.UserContext
        Dim fwkGuide As New FwkGuideLogicGW
        GuideData = fwkGuide.GetGuideDataSet(userInfo, Me.GuideViewName)

        Return GuideData
    End Function


    ''' <summary>
    ''' ガイド絞込条件の取得
    ''' </summary>
    ''' <returns>絞込条件</returns>
    ''' <remarks></remarks>
    Public Function GetNarrowCondition(ByVal TargetText As String) As DataSet
        ' A temporary guide form works out the narrowing conditions for the text. It is never
        ' shown and is disposed once the result has been taken.
        Dim tmpForm As New JalnorexGuideForm2ELtax(Me, "", "", False)
        Dim rtnSet As DataSet = tmpForm.GetNarrowCondition(TargetText)

        'GetActiveGuideDataでListにAddしている行数分のiasyncResultのEndinvokを終えていないかcallbackが終わっていない場合はここで終わらせる。
        If Not Me.myAsyncResult Is Nothing Then
            ' Waits for the pending asynchronous call before the temporary form is disposed, the
            ' same way DeleteGuide does.
            Me.ParentForm.EndInvoke(Me.myAsyncResult)
        End If

        tmpForm.Dispose()

        Return rtnSet
    End Function

    ''' <summary>
    ''' ガイドデータの追加
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Sub AddGuideRow(ByVal GuideData As DataSet)
        ' Calls the guide form directly, so this works only while a guide is displayed, for
        ' example from an AddGuide handler.
        Me.m_GuideForm.AddGuideRow(GuideData)
    End Sub

    ''' <summary>
    ''' データシートのスクロール
    ''' </summary>
    ''' <param name="IsFoward">前方向の場合True、逆の場合False</param>
    ''' <remarks></remarks>
    Public Sub PageScroll(ByVal IsFoward As Boolean)
        ' Does nothing when no guide is open. IsFoward selects the scroll direction.
        If Not Me.m_GuideForm Is Nothing Then
            Me.m_GuideForm.PageScroll(IsFoward)
        End If
    End Sub

    ''' <summary>
    ''' ターゲットコントロールのクリック処理
    ''' </summary>
    ''' <remarks></remarks>
    Protected Sub SenderCellClick()
        ' Forwards a click on the target cell to the open guide, if there is one.
        If Not Me.m_GuideForm Is Nothing Then
            Me.m_GuideForm.SenderCellClick()
        End If
    End Sub

#End Region

#Region "プライベートメソッド"

    ''' <summary>
    ''' ガイド情報の読み込み
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub LoadGuideInfo()
        Dim ctlName As String
        ' Key order, which must match SaveGuideInfo: GuidePositionID, else the control's name,
        ' else the grid name with the subkey suffix. With no target configured, nothing is
        ' restored.
        If Not Me.m_GuidePositionID Is Nothing Then
            ctlName = Me.m_GuidePositionID
        ElseIf Not Me.m_TargetControl Is Nothing Then
            ctlName = Me.m_TargetControl.Name
        ElseIf Not Me.m_TargetWorkSheet Is Nothing Then
            ctlName = Me.m_TargetWorkSheet.Name
            ' Trim needs a non-Nothing subkey, and DisplayGuide supplies an empty one. The suffix
            ' is appended untrimmed; only a blank or whitespace-only subkey leaves it off.
            If m_GridGuidePositionSubkey.Trim <> "" Then
                ctlName = ctlName & "_" & m_GridGuidePositionSubkey
            End If
        ElseIf Not Me.m_TargetMRowSheet Is Nothing Then
            ctlName = Me.m_TargetMRowSheet.Name
            If m_GridGuidePositionSubkey.Trim <> "" Then
                ctlName = ctlName & "_" & m_GridGuidePositionSubkey
            End If
        Else
            Return
        End If

        ' Looks up the layout saved for this parent FormID, HelpID and key. When there is no
        ' record, the guide keeps the bounds it already has.
        Dim guideInfo As GuideInfoData = GuideController.Instance.GetGuideInfo(Me.m_ParentForm.FormID, Me.m_ParentForm.HelpID, ctlName)

        If guideInfo Is Nothing Then
            Return
        End If

        ' Stored coordinates are relative to the parent, so the guide follows the parent. For
        ' example, a saved Left of 40 with the parent at X 300 places the guide at 340.
        Me.m_GuideForm.Left = guideInfo.Left + Me.ParentForm.Location.X
        Me.m_GuideForm.Top = guideInfo.Top + Me.ParentForm.Location.Y
        Me.m_GuideForm.Width = guideInfo.Width
        Me.m_GuideForm.Height = guideInfo.Height

        Dim idx, idx2 As Integer
        ' Widths are matched by header caption, not by position, so a reordered column still gets
        ' its saved width. Every column whose caption matches receives that width.
        For idx = 0 To guideInfo.ColumnName.Length - 1
            For idx2 = 0 To Me.m_GuideForm.dgdGuide.Columns.Count - 1
                If Me.m_GuideForm.dgdGuide.ColumnHeaders(idx2).Caption = guideInfo.ColumnName(idx) Then
                    Me.m_GuideForm.dgdGuide.Columns(idx2).Width = guideInfo.ColumnWidth(idx)
                End If
            Next
        Next
        ' Setting the bounds above saved the record while the columns still had their default widths.
        SaveGuideInfo()

        ' After restoring, the guide is clamped into the working area of the nearest monitor,
        ' because a saved offset can fall off-screen.
        Dim b As Rectangle = MonitorController.GetNearestMonitor(Me.m_GuideForm).WorkingArea

        If Me.m_GuideForm.Left < b.Left Then Me.m_GuideForm.Left = b.Left
        If Me.m_GuideForm.Top < b.Top Then Me.m_GuideForm.Top = b.Top
        ' Right and bottom checks run after left and top, so a form larger than the area ends
        ' aligned to the right or bottom edge. For example, with area Right 1920, Left 1800 and
        ' Width 300, 2100 exceeds 1920, so Left becomes 1620.
        If b.Right < Me.m_GuideForm.Left + Me.m_GuideForm.Width Then Me.m_GuideForm.Left = b.Right - Me.m_GuideForm.Width
        If b.Bottom < Me.m_GuideForm.Top + Me.m_GuideForm.Height Then Me.m_GuideForm.Top = b.Bottom - Me.m_GuideForm.Height
    End Sub

    ''' <summary>
    ''' ガイド情報の保存
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SaveGuideInfo()
        ' Builds the same key as LoadGuideInfo so the record can be found again. With no target
        ' configured, nothing is saved.
        Dim ctlName As String
        If Not Me.m_GuidePositionID Is Nothing Then
            ctlName = Me.m_GuidePositionID
        ElseIf Not Me.m_TargetControl Is Nothing Then
            ctlName = Me.m_TargetControl.Name
        ElseIf Not Me.m_TargetWorkSheet Is Nothing Then
            ctlName = Me.m_TargetWorkSheet.Name
            If m_GridGuidePositionSubkey.Trim <> "" Then
                ctlName = ctlName & "_" & m_GridGuidePositionSubkey
            End If
        ElseIf Not Me.m_TargetMRowSheet Is Nothing Then
            ctlName = Me.m_TargetMRowSheet.Name
            If m_GridGuidePositionSubkey.Trim <> "" Then
                ctlName = ctlName & "_" & m_GridGuidePositionSubkey
            End If
        Else
            Return
        End If

        ' Needs an existing guide form. The callers are Closing, LocationChanged, SizeChanged and
        ' LoadGuideInfo, and each runs while the form is present.
        Dim guideInfo = New GuideInfoData
        guideInfo.FormID = Me.m_ParentForm.FormID
        guideInfo.HelpID = Me.m_ParentForm.HelpID
        guideInfo.Control = ctlName
        ' Stored relative to the parent's location, the inverse of LoadGuideInfo. For example, a
        ' guide at 340 with the parent at 300 is saved as 40.
        guideInfo.Left = Me.m_GuideForm.Left - Me.ParentForm.Location.X
        guideInfo.Top = Me.m_GuideForm.Top - Me.ParentForm.Location.Y
        guideInfo.Width = Me.m_GuideForm.Width
        guideInfo.Height = Me.m_GuideForm.Height

        Dim idx As Integer
        ' Both arrays are sized to the current column count, so names and widths pair up by index,
        ' which LoadGuideInfo relies on.
        ReDim guideInfo.ColumnName(Me.m_GuideForm.dgdGuide.Columns.Count - 1)
        ReDim guideInfo.ColumnWidth(Me.m_GuideForm.dgdGuide.Columns.Count - 1)

        For idx = 0 To Me.m_GuideForm.dgdGuide.Columns.Count - 1
            guideInfo.ColumnName(idx) = Me.m_GuideForm.dgdGuide.ColumnHeaders(idx).Caption
            guideInfo.ColumnWidth(idx) = Me.m_GuideForm.dgdGuide.Columns(idx).Width
        Next

        GuideController.Instance.SetGuideInfo(guideInfo)
    End Sub

#Region "親フォーム"

    Private Sub m_ParentForm_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles m_ParentForm.VisibleChanged
        ' When the parent is hidden, the guide is deleted and reported as a close without data. A
        ' modal-dialog parent is the exception, and its guide is left open.
        If Not Me.m_ParentForm.Visible Then

            If Me.m_ParentForm.IsModalDialog Then Return

            Me.DeleteGuide()
            RaiseEvent GuideClose(Nothing, False)
        End If
    End Sub

    Private Sub m_GuideForm_LocationChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles m_GuideForm.LocationChanged
        ' Each move of the guide saves the layout at once.
        SaveGuideInfo()
    End Sub

    Private Sub m_GuideForm_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles m_GuideForm.SizeChanged
        SaveGuideInfo()
    End Sub

    Private Sub m_ParentForm_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles m_ParentForm.Closing
        ' * 2017.7.28 Release_20163 追加: パフォ向上対応 Tag="AddRow"
        If Not Me.myAsyncResult Is Nothing Then
            ' Waits for the pending asynchronous call before the parent closes. This handler never
            ' cancels the close.
            Me.ParentForm.EndInvoke(Me.myAsyncResult)
        End If

    End Sub

#End Region

#End Region

#Region "列挙型"

    ''' <summary>
    ''' ガイドポジション列挙型
    ''' </summary>
    ''' <remarks></remarks>
    Public Enum GuidePos
        ''' <summary>自動位置決定</summary>
        AutoPosition
        ''' <summary>右下</summary>
        RightDown
        ''' <summary>右上</summary>
        RightUp
        ''' <summary>左下</summary>
        LeftDown
        ''' <summary>左上</summary>
        LeftUp
        ''' <summary>左上</summary>
        TopLeft
        ''' <summary>上中央</summary>
        TopMiddle
        ''' <summary>右上</summary>
        TopRight
        ''' <summary>左下</summary>
        BottomLeft
        ''' <summary>下中央</summary>
        BottomMiddle
        ''' <summary>右下</summary>
        BottomRight
    End Enum

#End Region

End Class
