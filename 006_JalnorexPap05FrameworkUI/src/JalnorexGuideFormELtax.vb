Imports Jalnorex.Pap05.Framework.Data
Imports Jalnorex.Pap05.Framework.UI.ServiceGateway
Imports Infragistics.Win
Imports GrapeCity.Win.ElTabelle
Imports GrapeCity.Win

Public Class JalnorexGuideFormELtax
    Inherits System.Windows.Forms.Form

#Region "定数定義"
    ''' <summary>
    ''' Used both as the pixel gap between the target and the window and as the length of the
    ''' placement candidate arrays, which SetGuidePosition fills with exactly ten positions.
    ''' </summary>
    Private Const ConstGuideMargin As Integer = 10
    ''' <summary>
    ''' The four indices are grid template columns bound to the DataField names below. The two
    ''' narrow columns are kept at width 0, so they stay hidden but are still readable when the
    ''' active row is returned.
    ''' </summary>
    Private Const ConstNarrowNameColumnIndex As Integer = 0
    Private Const ConstNarrowCodeColumnIndex As Integer = 1
    Private Const ConstCodeColumnIndex As Integer = 2
    Private Const ConstNameColumnIndex As Integer = 3
    Private Const ConstNarrowNameColumnName As String = "NarrowName"
    Private Const ConstNarrowCodeColumnName As String = "NarrowCode"
    Private Const ConstNameColumnName As String = "Name"
    Private Const ConstCodeColumnName As String = "Code"
#End Region

#Region "デリゲート"
    Public Delegate Sub OkCloseEventHandler(ByVal GuideData As JalnorexGuideELtax.GuideRowData)
    Public Delegate Sub GuideAddEventHandler(ByVal AddText As String, ByVal GuideData As JalnorexGuideELtax.GuideRowData)
    Public Delegate Sub CancelCloseEventHandler()
#End Region

#Region "イベント"
    ''' <summary>
    ''' Raised by the OK button, a double click, the Enter key and an accepted selection dialog. The
    ''' owner is expected to close the window in response.
    ''' </summary>
    Public Event OkClose As OkCloseEventHandler
    ''' <summary>
    ''' Raised by the add button after the form has been disabled. Only AddGuideRow enables it
    ''' again, so a handler must call AddGuideRow even when nothing is added.
    ''' </summary>
    Public Event GuideAdd As GuideAddEventHandler
    Public Event CancelClose As CancelCloseEventHandler
#End Region

    ''' <summary>
    ''' 徴収区分
    ''' </summary>
    ''' <value>徴収区分を設定します。</value>
    ''' <remarks></remarks>
    Public Property ZeimokuKbn As String = String.Empty

    ''' <summary>
    ''' 地方公共団体コード
    ''' </summary>
    ''' <value>地方公共団体コードを設定します。</value>
    ''' <remarks></remarks>
    Public Property ChihoKokyoCode As String = String.Empty

    ''' <summary>
    ''' 年賦納付ガイドフラグ
    ''' </summary>
    ''' <value>年賦納付フラグを設定します。</value>
    ''' <remarks></remarks>
    Public Property IsDssNofu As Boolean = False

    ''' <summary>
    ''' 提出先切離しにおいて、施行日前の新規データを新たに帳票の提出先として扱うか否か
    ''' </summary>
    ''' <remarks></remarks>
    Public isAddGuideSelected As Boolean = False

#Region "内部変数宣言"
    ''' <summary>
    ''' m_NarrowTable is a DataView over the first table of the guide data, and the grid is bound to
    ''' it. Setting its RowFilter therefore changes the rows the grid displays. m_Initializing
    ''' suppresses combo selection handling while the form is being set up. m_GuidePosLevel holds
    ''' the placement candidates in the order they are tried.
    ''' </summary>
    Private m_GuideComponent As JalnorexGuideELtax    'ガイドコンポーネント
    Private m_NarrowTable As DataView           '絞込み対象テーブル
    Private m_NarrowText As String              '絞込み文字
    Private m_Initializing As Boolean = False   '初期処理中フラグ
    Private m_GuidePosLevel(ConstGuideMargin - 1) As JalnorexGuideELtax.GuidePos
    'ガイドの位置をフォームのサイズデータから決定する

    Private HasOnceEnteredInSheet As Boolean = False
    'フォーカスがいちどでも入った

    'FRA-5837 ↓提出先ガイド機能修正
    Private m_addSelectFormInstance As frmFwkDssELtaxTeishutsusakiSelect = Nothing 'FRA-5837 提出先ガイド機能改修
    'FRA-5837 ↑提出先ガイド機能修正
#End Region

#Region "コンストラクタ"
    Public Sub New()
        'この呼び出しは, Windows フォーム デザイナで必要です.
        InitializeComponent()

        '初期化は, InitializeComponent() 呼び出しの後で追加してください.

    End Sub

    ''' <summary>
    ''' ガイドを初期設定します。
    ''' </summary>
    ''' <param name="ParentComponent">親コンポーネント</param>
    ''' <param name="InitText">初期絞込み文字(コード・名称・絞込み)</param>
    ''' <remarks></remarks>
    Public Sub New(ByVal ParentComponent As JalnorexGuideELtax, _
                   ByVal InitText As String, _
                   ByVal InitNarrowText As String, _
                   Optional ByVal IsVisible As Boolean = True)
        ' Chaining to the designer constructor first makes sure dgdGuide, cmbNarrow and the
        ' buttons exist before they are touched below.
        Me.New()

        ' Set before SetViewData fills the combo box, so any SelectedIndexChanged raised while the
        ' combo is filled or positioned returns immediately instead of refiltering a table that is
        ' not bound yet.
        m_Initializing = True
        dgdGuide.KeepHighlighted = False
        m_GuideComponent = ParentComponent

        'ViewTableの取得
        GetViewTable()

        'ガイドの初期設定
        InitGuide(InitText, InitNarrowText, IsVisible)

    End Sub

    ''' <summary>
    ''' ガイドを初期設定します。
    ''' </summary>
    ''' <param name="ViewData">最初から取得済みのViewData</param>
    ''' <param name="ParentComponent">親コンポーネント</param>
    ''' <param name="InitText">初期絞込み文字(コード・名称・絞込み)</param>
    ''' <remarks></remarks>
    Public Sub New(ByVal ViewData As GuideResultData, _
                   ByVal ParentComponent As JalnorexGuideELtax, _
                   ByVal InitText As String, _
                   ByVal InitNarrowText As String, _
                   Optional ByVal IsVisible As Boolean = True)
        ' Same setup as the loading constructor, but it takes already fetched guide data and skips
        ' the service call.
        Me.New()

        m_Initializing = True
        dgdGuide.ColumnHeaders.Highlight = False
        m_GuideComponent = ParentComponent

        'ViewDataの設定
        SetViewData(ViewData)

        'ガイドの初期設定
        InitGuide(InitText, InitNarrowText, IsVisible)
    End Sub

    ''' <summary>
    ''' ガイドの初期化をします。
    ''' </summary>
    ''' <param name="InitText">初期絞込み文字(コード・名称・絞込み)</param>
    ''' <remarks></remarks>
    Private Sub InitGuide(ByVal InitText As String, _
                          ByVal InitNarrowText As String, _
                          Optional ByVal IsVisible As Boolean = True)

        'フォームの状態を変更
        Me.Visible = False
        ' With IsVisible False the window stays hidden and none of the setup below runs. That
        ' includes clearing m_Initializing, so later combo changes are ignored.
        If Not IsVisible Then Return

        ' Takes the owner, the title and the combo visibility from the component. When IsNarrow is
        ' False the combo is hidden, and m_NarrowText stays unset, so no narrowing filter is
        ' applied.
        With m_GuideComponent
            'ガイド親フォームの設定
            Owner = .ParentForm

            'タイトルの設定
            Text = .GuideTitle

            '絞込み条件
            If Not .IsNarrow Then
                'セレクトの場合
                cmbNarrow.Visible = False

            Else

                cmbNarrow.Visible = True
                m_NarrowText = InitNarrowText
                ' With NarrowLock set, the combo stays visible but cannot be changed, so the
                ' initial narrowing text is fixed.
                cmbNarrow.Enabled = Not .NarrowLock

            End If

            '項目の追加ボタン
            btnAddGuide.Visible = .IsAddGuide

        End With 'm_GuideComponent

        'ガイドの大きさを再設定
        Size = m_GuideComponent.GuideSize

        'ガイドの位置を決定
        SetGuidePosition()

        'グリッドテンプレートの設定
        SetGuideTemplate()

        'ガイドテーブルの設定
        SetGuideTable()

        '絞込み文字列からアクティブセルを絞り込む
        ChangeTargetText(InitText)
        ' Shown only after the size, position, template, data and selection are all in place, so
        ' the window never appears half built.
        Visible = True

        '初期処理終了
        m_Initializing = False
        ' The header highlight is turned off again once setup is finished.
        dgdGuide.ColumnHeaders.Highlight = False

    End Sub

    ''' <summary>
    ''' Builds the placement candidate list and moves the window to the first candidate that lies
    ''' fully on the nearest monitor. If none fits, the first candidate is used anyway.
    ''' GetGuideRectangle reads Me.Width and Me.Height, so Size must already be final when this
    ''' runs.
    ''' </summary>
    Public Sub SetGuidePosition()

        Dim i As Integer
        Dim PositionIndex As Integer

        'ポジションの優先順序の設定
        Dim GuideOrder(ConstGuideMargin - 1) As JalnorexGuideELtax.GuidePos

        'ガイドの優先順序配列にデータを格納
        GuideOrder(0) = JalnorexGuideELtax.GuidePos.RightDown
        ' Default placement priority: right of the target first, then below, above, left, and
        ' finally centred below or above.
        GuideOrder(1) = JalnorexGuideELtax.GuidePos.BottomRight
        GuideOrder(2) = JalnorexGuideELtax.GuidePos.RightUp
        GuideOrder(3) = JalnorexGuideELtax.GuidePos.TopRight
        GuideOrder(4) = JalnorexGuideELtax.GuidePos.LeftDown
        GuideOrder(5) = JalnorexGuideELtax.GuidePos.BottomLeft
        GuideOrder(6) = JalnorexGuideELtax.GuidePos.LeftUp
        GuideOrder(7) = JalnorexGuideELtax.GuidePos.TopLeft
        GuideOrder(8) = JalnorexGuideELtax.GuidePos.BottomMiddle
        GuideOrder(9) = JalnorexGuideELtax.GuidePos.TopMiddle

        'ガイド位置取得
        Dim NewRect As New Rectangle()

        ' AutoPosition uses the default order as it is. Any other value is tried first and
        ' followed by the remaining defaults.
        If m_GuideComponent.GuidePosition = JalnorexGuideELtax.GuidePos.AutoPosition Then
            '指定なしの場合

            'ガイドの優先順位を置き換え
            m_GuidePosLevel = GuideOrder

        Else

            m_GuidePosLevel(0) = m_GuideComponent.GuidePosition

            'ガイドの優先順位を置き換え
            PositionIndex = 0
            ' Copies the defaults after the requested position and skips the entry equal to it.
            ' For example, RightUp gives RightUp, RightDown, BottomRight, TopRight, LeftDown,
            ' BottomLeft, LeftUp, TopLeft, BottomMiddle, TopMiddle.
            For i = 1 To m_GuidePosLevel.Length - 1

                '優先順位の高い位置を格納
                If GuideOrder(PositionIndex) <> m_GuidePosLevel(0) Then

                    m_GuidePosLevel(i) = GuideOrder(PositionIndex)

                Else
                    ' Stepping i back makes the matching default take no slot, while PositionIndex
                    ' still advances past it. That way all ten slots are filled without a
                    ' duplicate.
                    i -= 1

                End If

                'インデックスを追加
                PositionIndex += 1

            Next i

        End If

        'ポジションを決定
        For i = 0 To UBound(m_GuidePosLevel)
            ' Candidates are tested in priority order, and the loop stops at the first one that
            ' fits entirely on screen.
            NewRect = GetGuideRectangle(m_GuidePosLevel(i))

            '画面内に表示可能なら処理終了
            If CheckRectInScreen(NewRect) Then Exit For

            '最後まで行ったら、最初のレベルに置き換える
            If i = UBound(m_GuidePosLevel) Then
                ' No candidate fits, so the window falls back to the highest priority position,
                ' even though it will be partly off screen.
                NewRect = GetGuideRectangle(m_GuidePosLevel(0))
                Exit For
            End If
        Next i

        '位置を設定
        Me.Location = NewRect.Location
    End Sub

    ''' <summary>
    ''' ガイドの相対的な位置を取得します。
    ''' </summary>
    ''' <param name="Position">調べるポジション</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function GetGuideRectangle(ByVal Position As JalnorexGuideELtax.GuidePos) As Rectangle
        ' Turns a placement into screen coordinates from the target rectangle and the current
        ' window size. Take a target at (100,200) of size 80x20 and a window of 300x250. RightDown
        ' gives (190,200), and RightUp gives (190,-30), which lines up the window bottom with the
        ' target bottom at 220. BottomMiddle gives (-10,230), and TopRight gives (-120,-60).
        Dim TargetRect As Rectangle     'ガイドの親コントロールのサイズデータ
        Dim RetPoint As Point           'データ計算用

        'ターゲットのRectangleデータ作成
        TargetRect = m_GuideComponent.TargetRect

        'X座標を設定
        Select Case Position
            ' Placed beside the target on its right, separated by the margin.
            Case JalnorexGuideELtax.GuidePos.RightDown, JalnorexGuideELtax.GuidePos.RightUp
                RetPoint.X = TargetRect.Right + ConstGuideMargin

            Case JalnorexGuideELtax.GuidePos.LeftDown, JalnorexGuideELtax.GuidePos.LeftUp
                ' Placed beside the target on its left: the window's right edge ends
                ' ConstGuideMargin pixels before the target's left edge.
                RetPoint.X = TargetRect.Left - (Me.Width + ConstGuideMargin)

            Case JalnorexGuideELtax.GuidePos.TopRight, JalnorexGuideELtax.GuidePos.BottomRight
                ' Above or below the target with the right edges aligned.
                RetPoint.X = TargetRect.Right - Me.Width

            Case JalnorexGuideELtax.GuidePos.TopLeft, JalnorexGuideELtax.GuidePos.BottomLeft
                RetPoint.X = TargetRect.Left

            Case JalnorexGuideELtax.GuidePos.TopMiddle, JalnorexGuideELtax.GuidePos.BottomMiddle
                ' Centred horizontally on the target using integer division. A window wider than
                ' the target gives a negative offset.
                RetPoint.X = TargetRect.Left + (TargetRect.Width - Me.Width) \ 2

        End Select

        'Y座標を設定
        Select Case Position
            Case JalnorexGuideELtax.GuidePos.RightDown, JalnorexGuideELtax.GuidePos.LeftDown
                RetPoint.Y = TargetRect.Top

            Case JalnorexGuideELtax.GuidePos.RightUp, JalnorexGuideELtax.GuidePos.LeftUp
                ' The bottom edge is aligned with the target's bottom, so the window grows upward
                ' from the target.
                RetPoint.Y = TargetRect.Top - (Me.Height - TargetRect.Height)

            Case JalnorexGuideELtax.GuidePos.BottomLeft, JalnorexGuideELtax.GuidePos.BottomMiddle, JalnorexGuideELtax.GuidePos.BottomRight
                RetPoint.Y = TargetRect.Bottom + ConstGuideMargin

            Case JalnorexGuideELtax.GuidePos.TopLeft, JalnorexGuideELtax.GuidePos.TopMiddle, JalnorexGuideELtax.GuidePos.TopRight
                ' Placed entirely above the target, with the margin between the window's bottom
                ' and the target's top.
                RetPoint.Y = TargetRect.Top - (Me.Height + ConstGuideMargin)

        End Select

        ' The returned rectangle always has the window's current size, so only its position
        ' depends on the placement.
        Return New Rectangle(RetPoint, Me.Size)
    End Function

    ''' <summary>
    ''' 指定した座標がスクリーン内にあるかを調べて、結果を返します。
    ''' </summary>
    ''' <param name="GuideRect">調べる座標</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function CheckRectInScreen(ByVal GuideRect As Rectangle) As Boolean
        ' The bounds come from the monitor nearest to this window's current location, not from the
        ' candidate rectangle.
        Dim RenderRect As Rectangle     '描画枠の有効範囲

        'スクリーンの座標を取得
        RenderRect = MonitorController.GetNearestMonitor(Me).Bounds


        ' Every edge must lie inside the bounds, with the edges themselves counting as inside. A
        ' rectangle that overlaps the monitor only partly is rejected.
        If (GuideRect.Top >= RenderRect.Top) And _
           (GuideRect.Bottom <= RenderRect.Bottom) And _
           (GuideRect.Left >= RenderRect.Left) And _
           (GuideRect.Right <= RenderRect.Right) Then

            'スクリーン内
            Return True

        Else

            Return False

        End If
    End Function


    ''' <summary>
    ''' ViewTableを取得します。
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub GetViewTable()
        'ViewTableの取得
        Dim ViewData As Data.GuideResultData
        ' This is Nothing when the component has no parent form.
        Dim UserData As Data.UserContextData = GetUserContext()
        Dim GuideSvc As FwkGuideLogicGW

        '処理分かれ必要なし　レビュー実施済　2012/02/28
        'Falseの場合はModuleClassに判断を任せる
        GuideSvc = New FwkGuideLogicGW()
        ' Loads the guide rows for the component's view name. The IsNarrow flag is passed along so
        ' the result can include the narrowing list.
        ViewData = GuideSvc.GetGuideData(UserData, m_GuideComponent.GuideViewName, _
                                         m_GuideComponent.IsNarrow)

        'ViewDataの設定
        SetViewData(ViewData)

    End Sub

    ''' <summary>
    ''' ViewDataの設定を行います。
    ''' </summary>
    ''' <param name="ViewData">設定するViewData</param>
    ''' <remarks></remarks>
    Private Sub SetViewData(ByVal ViewData As GuideResultData)

        'ViewTableの設定
        If Not ViewData.GuideView Is Nothing Then
            ' Only the first table of the result is shown. If GuideView is Nothing, m_NarrowTable
            ' stays unset and SetGuideTable later returns without binding anything.
            m_NarrowTable = New DataView(ViewData.GuideView.Tables(0))
        End If

        '絞込みリストの設定
        If m_GuideComponent.IsNarrow _
        And Not ViewData.NarrowList Is Nothing Then
            ' The combo lists narrow groups: the value shown and used is the narrow name, and the
            ' description holds the narrow code. The narrow list is ignored when IsNarrow is
            ' False.
            cmbNarrow.DataSource = ViewData.NarrowList

            'Valueの設定
            cmbNarrow.ValueMember = "Narrow.NarrowName"
            '説明の設定
            cmbNarrow.DescriptionMember = "Narrow.NarrowCode"

        End If


    End Sub


    ''' <summary>
    ''' Guideグリッドのテンプレートを設定します。
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SetGuideTemplate()
        Dim GuideMemoryStream As IO.MemoryStream
        ' The grid layout is built in code rather than in the designer, so the column widths
        ' stored on the component can be applied each time the window opens.
        Dim GuideTemplate As New Template(4, 1, 1, 1)

        'ヘッダーの設定
        With GuideTemplate
            ' The caption for column 1 is set twice here. Those repeated assignments give it the
            ' same value as before.
            .ColumnHeaders.Merge(New TRange(0, 0, 0, 0))
            .ColumnHeaders.Item(ConstNarrowNameColumnIndex, 0).Caption = ""
            .ColumnHeaders.Item(ConstNarrowCodeColumnIndex, 0).Caption = ""
            .ColumnHeaders.Item(ConstCodeColumnIndex, 0).Caption = "コード"
            .ColumnHeaders.Item(ConstNameColumnIndex, 0).Caption = "名称"

            .ColumnHeaders.Item(ConstNarrowCodeColumnIndex, 0).Caption = ""
            .ColumnHeaders.Item(ConstCodeColumnIndex, 0).Caption = "コード"
            .ColumnHeaders.Item(ConstNameColumnIndex, 0).Caption = "名称"

            .ColumnHeaders.BackColor = Me.BackColor

            .RowHeaders.Visible = False

            'セルテンプレートの設定
            .Cells.Merge(New TRange(0, 0, 0, 0))
            ' Each cell is bound by column name, so the guide table must contain columns named
            ' NarrowName, NarrowCode, Code and Name.
            .Cells.Item(ConstNarrowNameColumnIndex, 0).DataField = ConstNarrowNameColumnName
            .Cells.Item(ConstNarrowCodeColumnIndex, 0).DataField = ConstNarrowCodeColumnName
            .Cells.Item(ConstCodeColumnIndex, 0).DataField = ConstCodeColumnName
            .Cells.Item(ConstNameColumnIndex, 0).DataField = ConstNameColumnName

            '不具合No.3615
            '幅の設定
            .Cells.SetColumnWidth(ConstNarrowNameColumnIndex, 0)
            ' Width 0 hides the narrow columns while keeping their values in the grid, where
            ' GetActiveGuideData and SetGuideTable read them.
            .Cells.SetColumnWidth(ConstNarrowCodeColumnIndex, 0)

            ' These widths come from the component, and dgdGuide_ColumnWidthChanged writes them
            ' back whenever the user resizes a column.
            .Cells.SetColumnWidth(ConstCodeColumnIndex, m_GuideComponent.GridCodeWidth)
            .Cells.SetColumnWidth(ConstNameColumnIndex, m_GuideComponent.GridNameWidth)

        End With 'GuideTemplate

        'テンプレートの呼び出しを行う
        GuideMemoryStream = New IO.MemoryStream()
        ' The template is passed to the grid through a stream. Rewinding to position 0 is
        ' required; otherwise LoadTemplate would start reading at the end of the saved data.
        TemplateFileProcessor.Save(GuideMemoryStream, GuideTemplate)
        GuideMemoryStream.Position = 0
        dgdGuide.LoadTemplate(GuideMemoryStream)

    End Sub


    ''' <summary>
    ''' 帳票一覧テーブルを設定
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SetGuideTable()

        'テーブル設定
        If m_NarrowTable Is Nothing Then Return

        '絞込み
        Call NarrowTable()

        'データソース設定
        dgdGuide.DataSource = m_NarrowTable

        'OKボタンを使用可能にする
        If dgdGuide.MaxMRows > 0 Then
            ' OK is enabled only while the current filter leaves at least one row. The same check
            ' runs again after a row is added.
            btnOK.Enabled = True
        Else
            btnOK.Enabled = False
        End If

        '絞込み文字欄をリセット
        If Trim(m_NarrowText) = "" _
        OrElse m_NarrowTable.Count = 0 OrElse dgdGuide.MaxMRows = 0 Then
            cmbNarrow.Text = ""
        Else
            ' When narrowing text is present and rows remain, the combo shows the first remaining
            ' row's full narrow name. For example, typing a code prefix is replaced by the name of
            ' the group that matched.
            cmbNarrow.Text = dgdGuide.GetMRow(0)(ConstNarrowNameColumnIndex, 0).Text
        End If


    End Sub

    ''' <summary>
    ''' テーブルの絞込みを行う
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub NarrowTable()

        '絞込みを行うか否かの判定
        If m_GuideComponent.IsNarrow _
        And Trim(m_NarrowText) <> "" Then

            'NarrowName-Like NarrowTextの設定
            If NarrowTableByNarrowCode() = 0 Then

                'NarrowCodeならなにもかもいらないんだね
                'Narrow名　Name-Like NarrowTextの設定
                NarrowTableByName()

            End If

        End If
    End Sub

    ''' <summary>
    ''' テーブルをNarrowCodeで絞込みます。
    ''' </summary>
    ''' <returns>該当件数を返します。</returns>
    ''' <remarks></remarks>
    Private Function NarrowTableByNarrowCode() As Integer

        ' The check is repeated here because the function could also be called outside
        ' NarrowTable. It returns 0 without touching the filter.
        If Not m_GuideComponent.IsNarrow Then
            Return 0
        End If

        ' This is a prefix match. A quote in the text is doubled so the filter expression stays
        ' valid: the text O'Ha becomes NarrowCode Like 'O''Ha*'. When the code match leaves no
        ' rows, NarrowTable falls back to a match by name. If the narrow text is blank, the last
        ' filter stays in place.
        m_NarrowTable.RowFilter = "NarrowCode Like '" & Replace(m_NarrowText, "'", "''") & "*'"
        Return m_NarrowTable.Count

    End Function

    ''' <summary>
    ''' テーブルをNarrowNameで絞込みます。
    ''' </summary>
    ''' <returns>該当件数を返します。</returns>
    ''' <remarks></remarks>
    Private Function NarrowTableByName() As Integer
        If Not m_GuideComponent.IsNarrow Then
            Return 0
        End If

        ' The name prefix filter replaces the code filter entirely. If the name also matches
        ' nothing, the grid is left empty and OK is disabled.
        m_NarrowTable.RowFilter = "NarrowName Like '" & Replace(m_NarrowText, "'", "''") & "*'"
        Return m_NarrowTable.Count
    End Function


    ''' <summary>
    ''' Moves the grid selection to the first row whose code, or failing that whose name, starts
    ''' with the input. Highlighting is on only when something matched. When nothing matches, or the
    ''' input is empty, the first row becomes active without highlighting.
    ''' </summary>
    Private Sub ChangeSelectGuide(ByVal InputText As String)
        Dim SelectPos As MPosition

        '行が存在しない場合は操作を行わない
        If dgdGuide.MaxMRows = 0 Then Return

        ' An empty input makes the first row active without highlighting instead of searching,
        ' because an empty prefix would match every row.
        If InputText.Length = 0 Then
            '空白の場合
            dgdGuide.ActivePosition = New MPosition(0, 0, 0)
            dgdGuide.KeepHighlighted = False

        Else
            'コード検索
            SelectPos = SearchRowByCode(InputText)

            '名称検索
            If SelectPos.IsEmpty Then
                ' The name search runs only when no code matched, so codes take priority. For
                ' example, 12 matches code 123 before a name that starts with 12.
                SelectPos = SearchRowByName(InputText)
            End If


            '不具合No.4052
            If SelectPos.IsEmpty Then
                ' Even without a match the first row stays active, so OK and arrow keys still have
                ' a row to work with.
                dgdGuide.ActivePosition = New MPosition(0, 0, 0)
                dgdGuide.KeepHighlighted = False
                Return
            End If


            ' Highlighting marks a real match, and MoveSelectRow treats it as meaning that the
            ' selection has already been shown.
            dgdGuide.ActivePosition = SelectPos
            dgdGuide.KeepHighlighted = True

        End If
    End Sub

    ''' <summary>
    ''' コードを元にガイドを検索する
    ''' </summary>
    ''' <param name="KeyText">検索文字列</param>
    ''' <returns>検索結果ステータス</returns>
    ''' <remarks></remarks>
    Public Function SearchRowByCode(ByVal KeyText As String) As GrapeCity.Win.ElTabelle.MPosition
        ' Scans the visible rows in order and returns the first whose Code begins with KeyText, so
        ' rows earlier in the view win. For codes 100, 123 and 129 with key 12, it returns row 1.
        ' The position returned points at the Name column, which makes the name cell active.
        ' ChangeSelectGuide tests the returned position with IsEmpty to tell whether anything was
        ' found.
        Dim RowIndex As Integer     '検索行
        Dim CurrentText As String   '検索結果コード値

        'テーブルが存在しなければ、終了
        If dgdGuide.MaxMRows = 0 Then Return Nothing

        'テーブルループ
        For RowIndex = 0 To dgdGuide.MaxMRows - 1
            ' Only rows that pass the current RowFilter are searched, because the grid shows the
            ' filtered DataView.
            CurrentText = dgdGuide.GetMRow(RowIndex)(ConstCodeColumnIndex, 0).Text
            If KeyText.Length <= CurrentText.Length Then

                ' Codes shorter than the key are skipped by the check above, so Left always takes
                ' exactly KeyText.Length characters here.
                If KeyText = Microsoft.VisualBasic.Left(CurrentText, KeyText.Length) Then
                    '発見
                    Return New MPosition(RowIndex, ConstNameColumnIndex, 0)
                End If

            End If
        Next

        '見つからない
        Return Nothing

    End Function

    ''' <summary>
    ''' 名称を元にガイドを検索する
    ''' </summary>
    ''' <param name="KeyText">検索文字列</param>
    ''' <returns>検索結果ステータス</returns>
    ''' <remarks></remarks>
    Public Function SearchRowByName(ByVal KeyText As String) As GrapeCity.Win.ElTabelle.MPosition
        ' Works the same way as SearchRowByCode but compares against the Name column, and it also
        ' returns the Name column position.
        Dim RowIndex As Integer     '検索行
        Dim CurrentText As String   '検索結果コード値

        'テーブルが存在しなければ、終了
        If dgdGuide.MaxMRows = 0 Then Return Nothing

        'テーブルループ
        For RowIndex = 0 To dgdGuide.MaxMRows - 1
            ' The variable holds the name text here, not a code.
            CurrentText = dgdGuide.GetMRow(RowIndex)(ConstNameColumnIndex, 0).Text
            If KeyText.Length <= CurrentText.Length Then

                If KeyText = Microsoft.VisualBasic.Left(CurrentText, KeyText.Length) Then
                    '発見
                    Return New MPosition(RowIndex, ConstNameColumnIndex, 0)
                End If

            End If
        Next

        '見つからない
        Return Nothing

    End Function


#End Region

#Region "イベント"

    ''' <summary>
    ''' OKボタンの処理
    ''' </summary>
    ''' <param name="sender">イベント元オブジェクト</param>
    ''' <param name="e">イベント情報</param>
    ''' <remarks></remarks>
    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOK.Click
        ' The highlight is restored only if the grid has ever had focus. This mirrors the state
        ' dgdGuide_Enter sets up.
        If HasOnceEnteredInSheet Then
            dgdGuide.KeepHighlighted = True
        End If

        'フォームがOKクローズする前にグリッドにデータを入れる
        RaiseOKEvent()

        '自分にはフォームを閉じてもらっては困る
        'グリッドのフォーカス項目を元にフレームを設定して閉じる

    End Sub

    ''' <summary>
    ''' キャンセルボタンの処理
    ''' </summary>
    ''' <param name="sender">イベント元オブジェクト</param>
    ''' <param name="e">イベント情報</param>
    ''' <remarks></remarks>
    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click

        ' Closing is left to the handler of the event. This form does not close itself here.
        RaiseEvent CancelClose()

    End Sub

    ''' <summary>
    ''' ガイド追加ボタンの処理
    ''' </summary>
    ''' <param name="sender">イベント元オブジェクト</param>
    ''' <param name="e">イベント情報</param>
    ''' <remarks></remarks>
    Private Sub btnAddGuide_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnAddGuide.Click
        ' Takes the text currently typed into the component's target, which can be a control, a
        ' worksheet cell or a multi-row sheet cell, checked in that order. It sends that text with
        ' the selected narrow group through GuideAdd.
        Dim NewCode As String        'ガイドコード
        Dim NewRow As JalnorexGuideELtax.GuideRowData '行

        'カーソルを砂時計に
        '登録時イベントへの送信処理を開始

        'コードの取得
        If Not m_GuideComponent.TargetControl Is Nothing Then

            'TargetControlが存在していた場合
            NewCode = m_GuideComponent.TargetControl.Text

        ElseIf Not m_GuideComponent.TargetWorkSheet Is Nothing Then

            ' The worksheet cell is read at the column and row stored on the component.
            NewCode = m_GuideComponent.TargetWorkSheet( _
                     m_GuideComponent.TargetWorkSheetPosition.Column, _
                     m_GuideComponent.TargetWorkSheetPosition.Row).Text

        ElseIf Not m_GuideComponent.TargetMRowSheet Is Nothing Then

            ' The multi-row sheet cell is read at the stored position.
            NewCode = m_GuideComponent.TargetMRowSheet(m_GuideComponent.TargetMRowSheetPosition).Text

        Else
            'どのターゲットも存在しない場合
            MsgBox("登録するデータが入力されていません。", MsgBoxStyle.Exclamation)
            Exit Sub

        End If

        '追加する行の取得
        NewRow.Name = ""
        ' Name and Code go out empty. The handler receives the typed text separately and decides
        ' what row to create.
        NewRow.Code = ""

        If cmbNarrow.SelectedItem Is Nothing Then
            '選択されていない
            NewRow.NarrowName = ""
            NewRow.NarrowCode = ""

        Else
            ' The combo item's value is the narrow name and its description is the narrow code, as
            ' SetViewData configured them.
            NewRow.NarrowName = CType(cmbNarrow.SelectedItem, GrapeCity.Win.Input.ListItemBase).Value.ToString
            NewRow.NarrowCode = CType(cmbNarrow.SelectedItem, GrapeCity.Win.Input.ListItemBase).Description.ToString

        End If

        ' The form is disabled with a wait cursor until AddGuideRow re-enables it.
        Me.Enabled = False
        Cursor.Current = Cursors.WaitCursor

        '新しい行に既存のテキストを登録するイベントを発生
        RaiseEvent GuideAdd(NewCode, NewRow)

    End Sub

    ''' <summary>
    ''' 画面からの追加行登録関数
    ''' </summary>
    ''' <param name="AddData">追加する行</param>
    ''' <remarks></remarks>
    Public Sub AddGuideRow(ByVal AddData As JalnorexGuideELtax.GuideRowData)
        ' Called back after GuideAdd. It adds the returned row to the underlying table, selects
        ' the last grid row, and re-enables the form that btnAddGuide_Click disabled.
        Dim NewRow As DataRow           '追加する行

        'テーブルの追加を行う
        Dim NewRowValues As String() = New String() { _
          AddData.NarrowName, _
          AddData.NarrowCode, _
          AddData.Code, _
          AddData.Name _
         }

        ' A row whose Code and Name are both blank is not added, but the form is still re-enabled
        ' below.
        If Not Trim(AddData.Code) = "" _
        Or Not Trim(AddData.Name) = "" Then

            '行の追加と値の設定
            NewRow = m_NarrowTable.Table.NewRow
            ' ItemArray is filled by position, so the table's columns must be in the order
            ' NarrowName, NarrowCode, Code, Name, the same order as the grid column indices.
            NewRow.ItemArray = NewRowValues
            m_NarrowTable.Table.Rows.Add(NewRow)

            '項目を一番最後の行にする
            If dgdGuide.MaxMRows > 0 Then
                ' The last grid row becomes active. The new row is visible only if it passes the
                ' current RowFilter.
                dgdGuide.ActivePosition = New MPosition(dgdGuide.MaxMRows - 1, ConstNameColumnIndex, 0)
            End If

        End If

        dgdGuide.ScrollBars = ScrollBars.Both

        ' This undoes the disabling and wait cursor set in btnAddGuide_Click.
        Me.Enabled = True
        Cursor.Current = Cursors.Default

        'OKボタンを使用可能にする
        If dgdGuide.MaxMRows > 0 Then
            btnOK.Enabled = True
        Else
            btnOK.Enabled = False
        End If

    End Sub

    ''' <summary>
    ''' 外部からの文字列変更関数
    ''' </summary>
    ''' <param name="NewText">文字列</param>
    ''' <remarks></remarks>
    Public Sub ChangeTargetText(ByVal NewText As String)

        'ガイドを新しく変更
        ChangeSelectGuide(NewText)

    End Sub

    ''' <summary>
    ''' 指定された名称、コードの絞込み行を取得します。
    ''' </summary>
    ''' <param name="TargetText">検索文字列</param>
    ''' <returns>該当行情報配列</returns>
    ''' <remarks></remarks>
    Public Function GetNarrowCondition(ByVal TargetText As String) As JalnorexGuideELtax.GuideRowData()

        ' Finds the rows whose Code equals TargetText exactly, or, if none do, those whose Name
        ' does, and copies all their columns into an array. It returns an empty array when there
        ' is no table, no rows or no match. The filter is left set, so the grid then shows only
        ' the matching rows.
        Dim ConditionText As String     '条件式
        Dim ReturnArray As JalnorexGuideELtax.GuideRowData()    'ひていぎとき

        'テーブルの有無を確認
        If m_NarrowTable Is Nothing OrElse m_NarrowTable.Count = 0 Then Return New JalnorexGuideELtax.GuideRowData() {}

        'コードで検索
        ConditionText = "Code='" & Replace(TargetText, "'", "''") & "'"
        ' Quotes are doubled as in the narrowing filters. This is an exact match, not a prefix
        ' match.
        m_NarrowTable.RowFilter = ConditionText

        'コードで検索失敗した場合名称で検索
        If m_NarrowTable.Count = 0 Then

            ' Name is checked only after Code matched nothing. A code match therefore hides rows
            ' whose name equals the same text.
            ConditionText = "Name='" & Replace(TargetText, "'", "''") & "'"
            m_NarrowTable.RowFilter = ConditionText

            'さらに検索していて検索に失敗した場合空の配列を返し終了
            If m_NarrowTable.Count = 0 Then Return New JalnorexGuideELtax.GuideRowData() {}

        End If

        '配列の定義とデータの取得
        ReturnArray = New JalnorexGuideELtax.GuideRowData(m_NarrowTable.Count - 1) {}

        Dim i As Int32
        ' Every matching row is returned. For example, two rows with code A1 give an array of two
        ' elements.
        For i = 0 To m_NarrowTable.Count - 1
            ReturnArray(i).Name = m_NarrowTable(i).Item(ConstNameColumnName).ToString()
            ReturnArray(i).Code = m_NarrowTable(i).Item(ConstCodeColumnName).ToString()
            ReturnArray(i).NarrowName = m_NarrowTable(i).Item(ConstNarrowNameColumnName).ToString()
            ReturnArray(i).NarrowCode = m_NarrowTable(i).Item(ConstNarrowCodeColumnName).ToString()
        Next

        Return ReturnArray

    End Function

    ''' <summary>
    ''' データグリッドの横幅が変更された時の処理
    ''' </summary>
    ''' <param name="sender">イベント元オブジェクト</param>
    ''' <param name="e">イベント情報</param>
    ''' <remarks></remarks>
    Private Sub dgdGuide_ColumnWidthChanged(ByVal sender As System.Object, ByVal e As GrapeCity.Win.ElTabelle.ResizedEventArgs) Handles dgdGuide.ColumnWidthChanged
        ' Resizing from column 0 could widen the hidden narrow columns, so both are forced back to
        ' width 0.
        If e.SpanSize.Start = 0 Then

            'ナローネームとナローコード_をゼロにする
            dgdGuide.SetColumnWidth(ConstNarrowNameColumnIndex, 0)
            dgdGuide.SetColumnWidth(ConstNarrowCodeColumnIndex, 0)

        End If

        ' The new widths are stored on the component. SetGuideTemplate applies them the next time
        ' a guide window is built.
        m_GuideComponent.GridCodeWidth = dgdGuide.GetColumnWidth(ConstCodeColumnIndex)
        m_GuideComponent.GridNameWidth = dgdGuide.GetColumnWidth(ConstNameColumnIndex)

    End Sub

    ''' <summary>
    ''' フォーカスのある場所のガイドデータを取り出して返します。
    ''' </summary>
    ''' <returns>ガイドデータ</returns>
    ''' <remarks>行が存在しない場合は空を返します</remarks>
    Public Function GetActiveGuideData() As JalnorexGuideELtax.GuideRowData

        ' Reads all four cells of the active row, including the hidden narrow columns. If the grid
        ' has no rows, it returns Nothing instead.
        Dim NewGuideData As New JalnorexGuideELtax.GuideRowData

        '行の有無を調べる
        If dgdGuide.MaxMRows = 0 Then
            'なし
            Return Nothing

        Else

            ' Each cell is addressed by the active multi-row and the row inside it, with the
            ' column taken from the index constants.
            NewGuideData.Name = dgdGuide.GetMRow(dgdGuide.ActivePosition.MRow)(ConstNameColumnIndex, _
                                                                               dgdGuide.ActivePosition.Row).Text
            NewGuideData.Code = dgdGuide.GetMRow(dgdGuide.ActivePosition.MRow)(ConstCodeColumnIndex, _
                                                                               dgdGuide.ActivePosition.Row).Text
            NewGuideData.NarrowName = dgdGuide.GetMRow(dgdGuide.ActivePosition.MRow)(ConstNarrowNameColumnIndex, _
                                                                               dgdGuide.ActivePosition.Row).Text
            NewGuideData.NarrowCode = dgdGuide.GetMRow(dgdGuide.ActivePosition.MRow)(ConstNarrowCodeColumnIndex, _
                                                                               dgdGuide.ActivePosition.Row).Text

            Return NewGuideData

        End If

    End Function

    ''' <summary>
    ''' ダブルクリックの処理
    ''' </summary>
    ''' <param name="sender">イベント送信元オブジェクト</param>
    ''' <param name="e">イベント情報</param>
    ''' <remarks></remarks>
    Private Sub dgdGuide_CellDoubleClick(ByVal sender As System.Object, _
                                         ByVal e As GrapeCity.Win.ElTabelle.MClickEventArgs) Handles dgdGuide.CellDoubleClick
        ' A double click selects the clicked row and confirms it in one action, the same way as
        ' OK.
        dgdGuide.KeepHighlighted = True
        RaiseOKEvent()
    End Sub

    ''' <summary>
    ''' OKイベントを発生
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub RaiseOKEvent()
        ' With rows present, the active row is sent. With none, a row of empty strings is sent, so
        ' handlers always receive all four fields.
        Dim ValueData As JalnorexGuideELtax.GuideRowData

        If dgdGuide.MaxMRows > 0 Then
            ValueData = GetActiveGuideData()
        Else
            ValueData.NarrowName = ""
            ValueData.NarrowCode = ""
            ValueData.Name = ""
            ValueData.Code = ""
        End If

        ' The event carries the data to the owner. This method does not close the window.
        RaiseEvent OkClose(ValueData)
    End Sub

#End Region

    ''' <summary>
    ''' ユーザーコンテクストデータを取得します。
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function GetUserContext() As Data.UserContextData
        ' A missing parent form gives Nothing, and that is passed on to the guide data service.
        If m_GuideComponent.ParentForm Is Nothing Then Return Nothing

        Return m_GuideComponent.ParentForm.UserContext
    End Function

    Private Sub JalnorexGuideFormELatx_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.SizeChanged
        If Not m_GuideComponent Is Nothing Then
            ' Every resize, including the one InitGuide applies, is stored on the component so the
            ' next window opens at this size.
            m_GuideComponent.GuideSize = Me.Size
        End If
    End Sub

    Private Sub dgdGuide_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles dgdGuide.KeyDown
        ' Enter confirms the active row, the same as OK and a double click.
        If e.KeyCode = System.Windows.Forms.Keys.Enter Then
            dgdGuide.KeepHighlighted = True
            RaiseOKEvent()
        End If

    End Sub

    Public Sub MoveSelectRow(ByVal MoveKey As Keys)
        Dim NewPosition As MPosition            'フォーカス対象ポジション

        ' The first call while nothing is highlighted only turns the highlight on and does not
        ' move. The first arrow press therefore shows the current row.
        If Not dgdGuide.KeepHighlighted Then
            dgdGuide.KeepHighlighted = True
            Return
        End If

        '行がないなら操作を行わない
        If dgdGuide.MaxMRows = 0 Then Exit Sub

        'デフォルトポジション
        NewPosition = dgdGuide.ActivePosition

        Select Case MoveKey
            Case Keys.Up
                'UpKey
                '行がなければ、操作を行わない

                If dgdGuide.ActivePosition.MRow > 0 Then
                    ' Up stops at the first row; at row 0 the position is left unchanged. Keys
                    ' other than Up and Down also keep the current position.
                    NewPosition = New MPosition(dgdGuide.ActivePosition.MRow - 1, dgdGuide.ActivePosition.Column, dgdGuide.ActivePosition.Row)
                End If

            Case Keys.Down
                'DownKey
                '行がなければ、操作を行わない

                If dgdGuide.ActivePosition.MRow < dgdGuide.MaxMRows - 1 Then
                    ' Down stops at the last visible row, which is MaxMRows - 1.
                    NewPosition = New MPosition(dgdGuide.ActivePosition.MRow + 1, dgdGuide.ActivePosition.Column, dgdGuide.ActivePosition.Row)
                End If

        End Select

        'ポジションの設定
        dgdGuide.ActivePosition = NewPosition

    End Sub

    ''' <summary>
    ''' A change of narrow group refilters and rebinds the grid, except during setup, when
    ''' m_Initializing is set.
    ''' </summary>
    Private Sub cmbNarrow_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbNarrow.SelectedIndexChanged

        '初期処理中は無視
        If m_Initializing Then Return

        '絞込み文字を取得
        m_NarrowText = Trim(cmbNarrow.Text)

        '一覧の設定
        SetGuideTable()

    End Sub

    ''' <summary>
    ''' ページスクロール
    ''' </summary>
    ''' <remarks></remarks>
    Friend Sub PageScroll(ByVal IsFoward As Boolean)
        ' Moves the view by one page, where a page is the distance between the first and last
        ' visible rows. Drawing is turned off during the move and restored on every path out. When
        ' only one row is visible, nothing happens.
        Dim TopPosition As MPosition    '一ページ上のポジション
        Dim BottomPosition As MPosition '一ページ下のポジション

        TopPosition = dgdGuide.TopLeft
        BottomPosition = dgdGuide.BottomRight

        '当画面に無事に映し出されているスクロール範囲を表示した行同士の場合、処理を行わない
        If TopPosition.MRow = BottomPosition.MRow Then Return

        'SpreadFilter無効にするんだわ、このじゃま機能
        dgdGuide.Redraw = False

        ' Forward paging puts the current bottom row at the top. With 50 rows and rows 10 to 19
        ' visible, the new top is 19. With rows 38 to 47 visible, 47 would leave the end of the
        ' list short, so the top is pulled back to 49 - 9 = 40.
        If IsFoward Then
            '先送りする場合

            '先送りなし
            If BottomPosition.MRow = dgdGuide.MaxMRows - 1 Then
                dgdGuide.Redraw = True
                Return
            End If

            '一つ上スクロール先決定
            Dim TopScroll As Integer = BottomPosition.MRow

            ' The check uses the visible span (bottom minus top) to keep a full page of rows below
            ' the new top.
            If TopScroll + (BottomPosition.MRow - TopPosition.MRow) > dgdGuide.MaxMRows - 1 Then
                '結果が一覧の限界より末尾にある場合、
                '行表示数だけ手前にする。
                TopScroll = dgdGuide.MaxMRows - 1 - (BottomPosition.MRow - TopPosition.MRow)
            End If

            'スクロール
            dgdGuide.TopLeft = New MPosition(TopScroll, BottomPosition.Column, BottomPosition.Row)
        Else
            '巻き戻す場合

            '巻き戻しなし
            If BottomPosition.MRow = 0 Then
                dgdGuide.Redraw = True
                Return
            End If

            '一つ上スクロール先決定
            Dim TopScroll As Integer = TopPosition.MRow - (BottomPosition.MRow - TopPosition.MRow)

            ' Backward paging moves the top up by one span, clamped at row 0. With rows 10 to 19
            ' visible, the new top is 1. With rows 5 to 14 visible, it would be -4, so it becomes
            ' 0.
            If TopScroll <= 0 Then
                TopScroll = 0
            End If

            'スクロール
            dgdGuide.TopLeft = New MPosition(TopScroll, BottomPosition.Column, BottomPosition.Row)

        End If

        'SpreadFilter無効にするんだわ、このじゃま機能
        dgdGuide.Redraw = True

    End Sub

    Private Sub dgdGuide_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgdGuide.Enter
        dgdGuide.KeepHighlighted = True '前景色を黄色にしておく
        ' This is recorded so btnOK_Click restores the highlight only after the grid has had
        ' focus.
        HasOnceEnteredInSheet = True 'lets n ote the fact that entered in the sheet
    End Sub

    'FRA-5837 ↓提出先ガイド機能修正
    Private Sub btnAddSelect_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnAddSelect.Click

        ' A single selection dialog instance is created on first use and reused on later clicks.
        ' The filter properties are copied into it every time.
        If m_addSelectFormInstance Is Nothing Then
            m_addSelectFormInstance = New frmFwkDssELtaxTeishutsusakiSelect()
        End If

        With m_addSelectFormInstance
            'FRA-5503 徴収区分で絞り込み
            .ZeimokuKbn = ZeimokuKbn
            .ChihoKokyoCode = ChihoKokyoCode
            .IsDssNofu = IsDssNofu
        End With

        ' The dialog is shown modally with this window's owner as its parent.
        Dim result As DialogResult = FormController.Instance.ShowDialog(m_addSelectFormInstance, Me.Owner, Nothing)
        If result = Windows.Forms.DialogResult.OK Then
            Dim GuideData As JalnorexGuideELtax.GuideRowData
            With m_addSelectFormInstance
                ' The chosen row's values come from the dialog: the selected public body code, the
                ' submission destination name and the tax office code as NarrowCode. NarrowName is
                ' always empty.
                GuideData.Code = .ChihoKokyoCode
                GuideData.Name = .TeishutsusakiName
                GuideData.NarrowCode = .ZeimuJimushoCode
                GuideData.NarrowName = ""

            End With
            ' The flag is set before OkClose is raised, so the OkClose handler can already see
            ' that this row came from the dialog.
            isAddGuideSelected = True
            RaiseEvent OkClose(GuideData)

        End If

        ' The window closes with the dialog's result whether it was OK or not. On OK, OkClose has
        ' already been raised by this point.
        Me.DialogResult = result
        Me.Close()

    End Sub
    'FRA-5837 ↑提出先ガイド機能修正
End Class
