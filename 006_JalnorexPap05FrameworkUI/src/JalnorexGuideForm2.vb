Imports GrapeCity.Win.ElTabelle
Imports Jalnorex.Pap05.Framework.Library

''' <summary>
''' JalnorexGuide2 (JalnorexGuide2ELtax) の入力ガイド。ガイドデータの行を絞込みコンボと入力文字で絞り込んで一覧し、
''' 選んだ行を OkClose で渡す。閉じるのは持ち主のコンポーネント
''' </summary>
Public Class JalnorexGuideForm2

    ''' <summary>
    ''' Raised with the chosen row as a one-table DataSet, or Nothing when no row is available. The
    ''' form does not close itself.
    ''' </summary>
    Public Event OkClose(ByVal GuideData As DataSet)
    Public Event CancelClose()
    ''' <summary>
    ''' Carries the typed text and a one-row DataSet that has only the narrowing code and name
    ''' filled in.
    ''' </summary>
    Public Event GuideAdd(ByVal AddText As String, ByVal GuideData As DataSet)

    ''' <summary>ガイドシートを入れる枠。KeepHighlighted は行が選ばれているか</summary>
    Public Class GuideBook
        Inherits Panel
        ''' <summary>
        ''' Set together with the sheet's flag by SetHighlight. MoveSelectRow reads it to decide
        ''' whether an arrow press only shows the selection.
        ''' </summary>
        Public Property KeepHighlighted As Boolean
    End Class

    ''' <summary>持ち主のコンポーネント (JalnorexGuide2 / JalnorexGuide2ELtax、同じ名前のプロパティを読む)</summary>
    Protected m_Component As Object
    ''' <summary>
    ''' First table of the guide data. Every view filters it, and AddGuideRow imports new rows into
    ''' it.
    ''' </summary>
    Private m_Table As DataTable
    ''' <summary>
    ''' RowFilter fragment for the selected narrowing code, or empty to allow all rows.
    ''' </summary>
    Private m_NarrowFilter As String = ""
    ''' <summary>
    ''' Last text passed to ChangeTargetText, reapplied when the narrowing changes.
    ''' </summary>
    Private m_TargetText As String = ""
    ''' <summary>
    ''' Makes cmbNarrow_SelectedIndexChanged ignore changes made during setup. It stays True when
    ''' InitGuide returns early for a hidden guide.
    ''' </summary>
    Private m_Initializing As Boolean

    ''' <summary>一覧している行</summary>
    Public Property GuideView As DataView

    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Uses the component's own view data, because GuideData is passed as Nothing.
    ''' </summary>
    Public Sub New(ByVal ParentComponent As JalnorexGuide2, ByVal InitText As String, ByVal InitNarrowText As String, Optional ByVal IsVisible As Boolean = True)
        Me.New()
        InitGuide(ParentComponent, InitText, InitNarrowText, Nothing, IsVisible)
    End Sub

    ''' <summary>
    ''' GuideData (Nothing ならコンポーネントのビューテーブル) の行でガイドを作り、IsVisible ならターゲットの横に表示する
    ''' </summary>
    Friend Sub InitGuide(ByVal Component As Object, ByVal InitText As String, ByVal InitNarrowText As String, ByVal GuideData As DataSet, Optional ByVal IsVisible As Boolean = True)
        m_Initializing = True
        m_Component = Component
        ' Component is typed Object, so its members are resolved by name at run time. A component
        ' that lacks one throws MissingMemberException.
        If GuideData Is Nothing Then GuideData = Component.GetGuideViewData()
        ' Only Tables(0) is used, so a DataSet with no tables throws here.
        m_Table = GuideData.Tables(0)
        GuideView = New DataView(m_Table)
        ' A hidden guide stops after building the view: it has no owner, columns, filter or
        ' position.
        If Not IsVisible Then Return

        Owner = Component.ParentForm
        If NullReplace.NStr(Component.GuideTitle) <> "" Then Text = Component.GuideTitle
        If Component.Font IsNot Nothing Then dgdGuide.Font = Component.Font
        cmbNarrow.Visible = Component.IsNarrow And Not Component.IsBigGuide
        cmbNarrow.Enabled = Not Component.NarrowLock
        btnAddGuide.Visible = Component.IsAddGuide And Not Component.IsBigGuide
        ' Stretches the sheet frame up to the combo's top. For example, combo Top 10 and frame Top
        ' 40 with Height 200 gives frame Top 10 and Height 230.
        If Component.IsBigGuide Then
            dgdBook.Height += dgdBook.Top - cmbNarrow.Top
            dgdBook.Top = cmbNarrow.Top
        End If
        Dim size As Size = Component.GuideSize
        ' An empty GuideSize keeps the designer size.
        If Not size.IsEmpty Then Me.Size = size

        ' Order matters. Columns come first, then the narrowing filter that the text filter joins,
        ' and the form is placed last, once its final size is known.
        SetColumns()
        SetNarrowList(NullReplace.NStr(InitNarrowText))
        ChangeTargetText(InitText)
        SetGuidePosition()
        Visible = True
        m_Initializing = False
    End Sub

    Private Function ColumnName(ByVal index As Integer) As String
        Return m_Table.Columns(index).ColumnName
    End Function

    ''' <summary>列の見出し・幅 (コンポーネントの ColumnFormats。無ければ列名)</summary>
    Private Sub SetColumns()
        ' Late-bound array of formats with Name, Visible and ColumnWidth. When it is Nothing,
        ' every column keeps its name and default width.
        Dim formats As Object = m_Component.ColumnFormats
        dgdGuide.MaxColumns = m_Table.Columns.Count
        For i As Integer = 0 To m_Table.Columns.Count - 1
            dgdGuide.ColumnHeaders(i).Caption = ColumnName(i)
            ' Formats beyond the column count are ignored, and columns beyond the formats keep
            ' their names. For example, 5 columns and 3 formats leave columns 3 and 4 captioned by
            ' name. A hidden format gives width 0.
            If formats IsNot Nothing AndAlso i < formats.Length Then
                dgdGuide.ColumnHeaders(i).Caption = formats(i).Name
                dgdGuide.SetColumnWidth(i, If(formats(i).Visible, formats(i).ColumnWidth, 0))
            End If
        Next
    End Sub

    ''' <summary>絞込みコンボ: 先頭は全件、以降は絞込みコード・名称ごとに一件</summary>
    Private Sub SetNarrowList(ByVal InitNarrowText As String)
        If Not m_Component.IsNarrow Then Return
        ' ToTable with distinct set gives one row per code and name pair, however many guide rows
        ' share it.
        Dim narrow As DataTable = New DataView(m_Table).ToTable(True, ColumnName(m_Component.DataIndexNarrowCode), ColumnName(m_Component.DataIndexNarrowName))
        narrow.Columns(0).ColumnName = "NarrowCode"
        narrow.Columns(1).ColumnName = "NarrowName"
        Dim all As DataRow = narrow.NewRow()
        ' Row 0 with an empty code means all rows, because SetNarrowFilter adds no filter for an
        ' empty Description.
        all.ItemArray = New Object() {"", ""}
        narrow.Rows.InsertAt(all, 0)
        cmbNarrow.DataSource = New DataView(narrow)
        ' Description holds the code and Value holds the name. SetNarrowFilter and
        ' btnAddGuide_Click read them that way.
        cmbNarrow.DescriptionMember = "NarrowCode"
        cmbNarrow.ValueMember = "NarrowName"
        Dim index As Integer = 0
        If InitNarrowText <> "" Then
            ' Compares code or name with InitNarrowText. If several rows match, the last one wins,
            ' and with no match the all row stays selected.
            For i As Integer = 1 To narrow.Rows.Count - 1
                If NullReplace.NStr(narrow.Rows(i)(0)) = InitNarrowText OrElse NullReplace.NStr(narrow.Rows(i)(1)) = InitNarrowText Then index = i
            Next
        End If
        cmbNarrow.SelectedIndex = index
        SetNarrowFilter()
    End Sub

    Private Sub SetNarrowFilter()
        Dim item As Object = cmbNarrow.SelectedItem
        m_NarrowFilter = ""
        If item IsNot Nothing AndAlso NullReplace.NStr(item.Description) <> "" Then
            ' Compares as strings so numeric code columns also match, and single quotes are
            ' doubled. For example, code O'K gives = 'O''K'.
            m_NarrowFilter = String.Format("Convert([{0}], 'System.String') = '{1}'", ColumnName(m_Component.DataIndexNarrowCode), Replace(NullReplace.NStr(item.Description), "'", "''"))
        End If
    End Sub

    ''' <summary>
    ''' 入力文字で絞り込む (コードか名称がその文字で始まる行)。該当が無ければ絞込み条件だけの一覧で行を選ばない
    ''' </summary>
    Public Sub ChangeTargetText(ByVal NewText As String)
        m_TargetText = NullReplace.NStr(NewText)
        Dim textFilter As String = ""
        If m_TargetText <> "" Then
            ' Prefix match on code or name. For example, typing 12 gives LIKE '12*' on both
            ' columns.
            textFilter = String.Format("(Convert([{0}], 'System.String') LIKE '{2}*' OR Convert([{1}], 'System.String') LIKE '{2}*')",
                                       ColumnName(m_Component.DataIndexTargetCode), ColumnName(m_Component.DataIndexTargetName), Replace(m_TargetText, "'", "''"))
        End If
        GuideView.RowFilter = JoinFilter(m_NarrowFilter, textFilter)
        ' Empty text, or text that matches nothing, counts as not found. The list then falls back
        ' to the narrowing filter alone and no row is highlighted.
        Dim found As Boolean = textFilter <> "" AndAlso GuideView.Count > 0
        If Not found Then GuideView.RowFilter = m_NarrowFilter
        FillSheet()
        SetHighlight(found)
    End Sub

    ''' <summary>
    ''' For example, ("A", "") gives "A", ("", "B") gives "B", and both set gives "A AND B".
    ''' </summary>
    Private Shared Function JoinFilter(ByVal a As String, ByVal b As String) As String
        If a = "" Then Return b
        If b = "" Then Return a
        Return a & " AND " & b
    End Function

    Private Sub FillSheet()
        ' The sheet is rebuilt from the view on every change, cell by cell by column index, so
        ' sheet columns mirror m_Table.
        dgdGuide.MaxRows = GuideView.Count
        For r As Integer = 0 To GuideView.Count - 1
            For c As Integer = 0 To m_Table.Columns.Count - 1
                dgdGuide(c, r).Value = GuideView(r)(c)
            Next
        Next
        ' The cursor goes to row 0 in the first visible column, or column 0 if none is visible.
        If GuideView.Count > 0 Then dgdGuide.ActivePosition = New Position(FirstVisibleColumn(), 0)
        ' An empty list disables OK, so that button cannot send Nothing.
        btnOK.Enabled = GuideView.Count > 0
    End Sub

    Private Function FirstVisibleColumn() As Integer
        For c As Integer = 0 To dgdGuide.Columns.Count - 1
            If dgdGuide.Columns(c).Visible Then Return c
        Next
        Return 0
    End Function

    Private Sub SetHighlight(ByVal value As Boolean)
        dgdGuide.KeepHighlighted = value
        dgdBook.KeepHighlighted = value
    End Sub

    Private Function ActiveRow() As Integer
        Return dgdGuide.ActivePosition.Row
    End Function

    ''' <summary>選択行 (ガイドデータと同じ列のテーブル一行)。行が無ければ Nothing</summary>
    Public Function GetActiveGuideData() As DataSet
        ' Returns Nothing when there is no view, the list is empty, or there is no active row.
        If GuideView Is Nothing OrElse GuideView.Count = 0 OrElse ActiveRow() < 0 Then Return Nothing
        Return ToDataSet(New DataRowView() {GuideView(ActiveRow())})
    End Function

    Private Function ToDataSet(ByVal rows As IEnumerable(Of DataRowView)) As DataSet
        ' Clone copies only the schema, so receivers always get the guide table's columns, with
        ' only the chosen rows imported.
        Dim table As DataTable = m_Table.Clone()
        For Each row As DataRowView In rows
            table.ImportRow(row.Row)
        Next
        Dim ds As New DataSet("GuideData")
        ds.Tables.Add(table)
        Return ds
    End Function

    ''' <summary>コードか名称が TargetText と一致する行</summary>
    Public Function GetNarrowCondition(ByVal TargetText As String) As DataSet
        ' Searches every row, ignoring the current narrowing and text filters. It tries an exact
        ' code match first and uses the name only if no code matches. The result may hold zero
        ' rows.
        Dim view As New DataView(m_Table)
        Dim text As String = Replace(NullReplace.NStr(TargetText), "'", "''")
        view.RowFilter = String.Format("Convert([{0}], 'System.String') = '{1}'", ColumnName(m_Component.DataIndexTargetCode), text)
        If view.Count = 0 Then view.RowFilter = String.Format("Convert([{0}], 'System.String') = '{1}'", ColumnName(m_Component.DataIndexTargetName), text)
        Return ToDataSet(view.Cast(Of DataRowView)())
    End Function

    ''' <summary>GuideAdd を受けた画面が登録した行を加えて選ぶ</summary>
    Public Sub AddGuideRow(ByVal GuideData As DataSet)
        If GuideData IsNot Nothing Then
            For Each row As DataRow In GuideData.Tables(0).Rows
                ' Rows go into m_Table, so the view built on it shows them. The incoming columns
                ' must fit m_Table's schema.
                m_Table.ImportRow(row)
            Next
        End If
        ' Clears the typed text so it cannot hide the new row. The narrowing filter still applies.
        ChangeTargetText("")
        ' Selects the last row in view order.
        If GuideView.Count > 0 Then dgdGuide.ActivePosition = New Position(FirstVisibleColumn(), GuideView.Count - 1)
        ' Undoes btnAddGuide_Click's disable and wait cursor. This also runs when GuideData is
        ' Nothing.
        Enabled = True
        Cursor.Current = Cursors.Default
    End Sub

    ''' <summary>上下キーで選択行を動かす (一度目は選択を表示するだけ)</summary>
    Public Sub MoveSelectRow(ByVal MoveKey As Keys)
        ' After an unmatched filter, the first Up or Down press only shows the selection. Later
        ' presses move it.
        If Not dgdBook.KeepHighlighted Then
            SetHighlight(True)
            Return
        End If
        ' Any key other than Up moves down.
        MoveTo(ActiveRow() + If(MoveKey = Keys.Up, -1, 1))
    End Sub

    Private Sub MoveTo(ByVal row As Integer)
        If GuideView.Count = 0 Then Return
        ' Clamps the row to 0 through Count-1: with Count 5, row 7 gives 4 and row -1 gives 0. The
        ' column is kept, with 0 as its minimum.
        dgdGuide.ActivePosition = New Position(Math.Max(0, dgdGuide.ActivePosition.Column), Math.Max(0, Math.Min(GuideView.Count - 1, row)))
    End Sub

    Public Sub PageScroll(ByVal IsFoward As Boolean)
        ' The page size is the fully displayed row count, at least 1, so a page key always moves.
        Dim rows As Integer = Math.Max(1, dgdGuide.DisplayedRowCount(False))
        MoveTo(ActiveRow() + If(IsFoward, rows, -rows))
    End Sub

    ''' <summary>ターゲットのクリック: 選択行で OK</summary>
    Public Sub SenderCellClick()
        ' Passes Nothing when no row is available, so OkClose handlers must accept Nothing.
        RaiseOkClose(GetActiveGuideData())
    End Sub

    Protected Sub RaiseOkClose(ByVal GuideData As DataSet)
        ' Turns the highlight on before the event, so the chosen row shows as selected while
        ' handlers run.
        SetHighlight(True)
        RaiseEvent OkClose(GuideData)
    End Sub

    ''' <summary>ターゲットの横 (右、入らなければ左) に置き、画面に収める</summary>
    Private Sub SetGuidePosition()
        ' TargetRect is the screen rectangle that DisplayGuide stored.
        Dim target As Rectangle = m_Component.TargetRect
        Dim area As Rectangle = MonitorController.GetNearestMonitor(Me).WorkingArea
        ' Places the form 10 px right of the target, or 10 px left if it would overflow. For
        ' example, area right 1920, target 1500 to 1700, Width 400: 2110 overflows, so x becomes
        ' 1090. Top is then kept inside the working area.
        Dim x As Integer = target.Right + 10
        If x + Width > area.Right Then x = target.Left - Width - 10
        Location = New Point(Math.Max(area.Left, x), Math.Max(area.Top, Math.Min(target.Top, area.Bottom - Height)))
    End Sub

    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnOK.Click
        RaiseOkClose(GetActiveGuideData())
    End Sub

    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnCancel.Click
        RaiseEvent CancelClose()
    End Sub

    Private Sub dgdGuide_CellDoubleClick(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles dgdGuide.CellDoubleClick
        ' Double clicks on the header row (RowIndex -1) are ignored.
        If e.RowIndex >= 0 Then RaiseOkClose(GetActiveGuideData())
    End Sub

    Private Sub dgdGuide_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles dgdGuide.KeyDown
        If e.KeyCode = Keys.Enter Then
            ' Handled, so Enter only confirms and the sheet does not also act on the key.
            e.Handled = True
            RaiseOkClose(GetActiveGuideData())
        End If
    End Sub

    Private Sub cmbNarrow_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cmbNarrow.SelectedIndexChanged
        If m_Initializing Then Return
        SetNarrowFilter()
        ' Reapplies the typed text under the new narrowing, so both filters stay combined.
        ChangeTargetText(m_TargetText)
    End Sub

    Private Sub lblReset_Click(ByVal sender As Object, ByVal e As EventArgs) Handles lblReset.Click
        ' The explicit calls also cover the case where the all row was already selected and no
        ' change event fires, and they clear the typed text.
        If cmbNarrow.Items.Count > 0 Then cmbNarrow.SelectedIndex = 0
        SetNarrowFilter()
        ChangeTargetText("")
    End Sub

    ''' <summary>ガイド登録: 入力文字と選んでいる絞込みを渡す (画面が AddGuideRow するまで操作できない)</summary>
    Private Sub btnAddGuide_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnAddGuide.Click
        ' Builds an empty DataSet with the guide's schema. The new row gets only the narrowing
        ' code and name, and its other columns keep their defaults.
        Dim ds As DataSet = ToDataSet(New DataRowView() {})
        Dim row As DataRow = ds.Tables(0).NewRow()
        Dim item As Object = cmbNarrow.SelectedItem
        If m_Component.IsNarrow AndAlso item IsNot Nothing Then
            ' Code from Description and name from Value, matching the combo setup in
            ' SetNarrowList.
            row(m_Component.DataIndexNarrowCode) = item.Description
            row(m_Component.DataIndexNarrowName) = item.Value
        End If
        ds.Tables(0).Rows.Add(row)
        ' The form stays disabled under a wait cursor until the handler calls AddGuideRow.
        Enabled = False
        Cursor.Current = Cursors.WaitCursor
        RaiseEvent GuideAdd(m_TargetText, ds)
    End Sub

End Class
