// Stands in for the GrapeCity ElTabelle grids: Sheet (cells by column and row) and MultiRowSheet
// (records of one or more template rows), both over DataGridView, with cell editors, key shortcuts and
// the cell events (entering, entered, leave, edit, value changed, notify).
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Data;
using System.Drawing;
using System.IO;
using System.Windows.Forms;
using GrapeCity.Win.ElTabelle.Editors;

namespace GrapeCity.Win.ElTabelle
{
    /// <summary>Key shortcuts of a sheet: a key and the MKeyAction codes it runs (-1 runs nothing).</summary>
    public class SheetShortcutCollection
    {
        readonly Dictionary<Keys, int[]> map = new Dictionary<Keys, int[]>();
        public void Add(Keys key, int[] actions) { map[key] = actions; }
        public void Remove(Keys key) { map.Remove(key); }
        public bool Contains(Keys key) { return map.ContainsKey(key); }
        internal bool TryGet(Keys key, out int[] actions) { return map.TryGetValue(key, out actions); }
    }

    public class ColumnHeaderSettings
    {
        readonly DataGridView grid;
        internal ColumnHeaderSettings(DataGridView grid) { this.grid = grid; }
        /// <summary>False leaves the header of the active column unmarked.</summary>
        public bool Highlight { get; set; } = true;
        public Color BackColor { get { return grid.ColumnHeadersDefaultCellStyle.BackColor; } set { grid.ColumnHeadersDefaultCellStyle.BackColor = value; } }
        public bool Visible { get { return grid.ColumnHeadersVisible; } set { grid.ColumnHeadersVisible = value; } }
        /// <summary>The header of one column.</summary>
        public ColumnHeader this[int column] { get { return new ColumnHeader(grid.Columns[column]); } }
    }

    public class ColumnHeader
    {
        readonly DataGridViewColumn column;
        internal ColumnHeader(DataGridViewColumn column) { this.column = column; }
        public string Caption { get { return column.HeaderText; } set { column.HeaderText = value; } }
    }

    /// <summary>What Sheet and MultiRowSheet share: grid cells, editors, keys and edit handling.</summary>
    public abstract class SheetBase : DataGridView
    {
        internal readonly Dictionary<long, CellEditor> editors = new Dictionary<long, CellEditor>();
        internal readonly Dictionary<long, ImeSentenceMode> imeModes = new Dictionary<long, ImeSentenceMode>();
        EditType editType = EditType.OverWrite;
        bool keepHighlighted = true, redraw = true;
        Color highlightColor = SystemColors.Highlight;
        Cursor crossCursor;
        TextBox editingBox;

        protected SheetBase()
        {
            AllowUserToAddRows = false;
            AllowUserToDeleteRows = false;
            AllowUserToResizeRows = false;
            RowHeadersVisible = false;
            MultiSelect = false;
            SelectionMode = DataGridViewSelectionMode.CellSelect;
            EditMode = DataGridViewEditMode.EditProgrammatically;
            ColumnHeaders = new ColumnHeaderSettings(this);
            UpdateHighlight();
        }

        internal static long Key(int gridRow, int column) { return ((long)gridRow << 20) | (uint)column; }

        public SheetShortcutCollection Shortcuts { get; } = new SheetShortcutCollection();
        public ColumnHeaderSettings ColumnHeaders { get; }
        public bool ExitOnArrows { get; set; }
        public bool AllowDragDrop { get; set; }
        public SelectableArea SelectableArea { get; set; }
        public SelectionType SelectionType { get; set; }
        /// <summary>True moves between cells on Tab; False lets Tab leave the sheet.</summary>
        public new bool ProcessTabKey { get; set; } = true;

        public EditType EditType
        {
            get { return editType; }
            set { editType = value; ReadOnly = value == EditType.ReadOnly; }
        }

        /// <summary>True keeps the active cell marked while the sheet does not have the focus.</summary>
        public bool KeepHighlighted { get { return keepHighlighted; } set { keepHighlighted = value; UpdateHighlight(); } }
        public Color HighlightColor { get { return highlightColor; } set { highlightColor = value; UpdateHighlight(); } }

        void UpdateHighlight()
        {
            bool on = keepHighlighted || ContainsFocus;
            DefaultCellStyle.SelectionBackColor = on ? highlightColor : DefaultCellStyle.BackColor.IsEmpty ? SystemColors.Window : DefaultCellStyle.BackColor;
            DefaultCellStyle.SelectionForeColor = on && highlightColor == SystemColors.Highlight ? SystemColors.HighlightText : SystemColors.WindowText;
        }

        /// <summary>The cursor over the cells; Nothing is the default cursor.</summary>
        public Cursor CrossCursor { get { return crossCursor; } set { crossCursor = value; Cursor = value ?? Cursors.Default; } }

        /// <summary>False stops painting until it is set back to True.</summary>
        public bool Redraw { get { return redraw; } set { redraw = value; if (value) Invalidate(); } }

        /// <summary>True while the active cell is being edited.</summary>
        public bool EditState { get { return IsCurrentCellInEditMode; } }

        public void SetColumnWidth(int column, int width) { if (width > 0) Columns[column].Width = Math.Max(width, Columns[column].MinimumWidth); Columns[column].Visible = width > 0; }
        public int GetColumnWidth(int column) { return Columns[column].Visible ? Columns[column].Width : 0; }

        /// <summary>Runs a key action on the active cell.</summary>
        public void KeyAction(MKeyAction action)
        {
            switch (action)
            {
                case MKeyAction.Leave: if (IsCurrentCellInEditMode) EndEdit(); break;
                case MKeyAction.Cancel: if (IsCurrentCellInEditMode) CancelEdit(); EndEdit(); break;
                case MKeyAction.NextCell: MoveActive(true); break;
                case MKeyAction.PreviousCell: MoveActive(false); break;
                case MKeyAction.BeginEdit: BeginEdit(true); break;
            }
        }

        internal CellEditor EditorAt(int gridRow, int column)
        {
            if (editors.TryGetValue(Key(gridRow, column), out var e)) return e;
            if (column >= 0 && column < Columns.Count && Columns[column].Tag is CellEditor ce) return ce;
            var te = new TextEditor();
            editors[Key(gridRow, column)] = te;
            return te;
        }

        internal string TextAt(int gridRow, int column)
        {
            if (editingBox != null && CurrentCell != null && CurrentCell.RowIndex == gridRow && CurrentCell.ColumnIndex == column && IsCurrentCellInEditMode)
                return editingBox.Text;
            return EditorAt(gridRow, column).Display(Rows[gridRow].Cells[column].Value);
        }

        /// <summary>Moves the active cell to the next (or previous) visible cell; past the last one the focus leaves the sheet.</summary>
        internal void MoveActive(bool forward)
        {
            if (CurrentCell == null) return;
            int r = CurrentCell.RowIndex, c = CurrentCell.ColumnIndex;
            moveStatus = MoveStatus.Normal;
            do
            {
                c += forward ? 1 : -1;
                if (c >= ColumnCount) { c = 0; r++; moveStatus = MoveStatus.MultiLineEndOfRow; }
                if (c < 0) { c = ColumnCount - 1; r--; moveStatus = MoveStatus.MultiLineEndOfRow; }
            } while (r >= 0 && r < RowCount && !Columns[c].Visible);
            try
            {
                if (r < 0 || r >= RowCount)
                {
                    moveStatus = MoveStatus.MultiLineEndOfSheet;
                    if (RaiseLeave(CurrentCell.RowIndex, CurrentCell.ColumnIndex, -1, -1, out int tr, out int tc)) { MoveTo(tr, tc); return; }
                    (FindForm() ?? Parent)?.SelectNextControl(this, forward, true, true, true);
                    return;
                }
                target = new[] { r, c };
                CurrentCell = Rows[r].Cells[c];
            }
            finally { moveStatus = MoveStatus.Normal; target = null; }
        }

        internal MoveStatus moveStatus;
        int[] target;
        bool redirecting;

        void MoveTo(int r, int c) { if (r >= 0 && r < RowCount && c >= 0 && c < ColumnCount) CurrentCell = Rows[r].Cells[c]; }

        /// <summary>The grid row of the first record shown.</summary>
        internal int FirstShownRow { get { return FirstDisplayedScrollingRowIndex; } set { if (value >= 0 && value < RowCount) FirstDisplayedScrollingRowIndex = value; } }
        internal int LastShownRow { get { return Math.Min(RowCount - 1, FirstDisplayedScrollingRowIndex + Math.Max(1, DisplayedRowCount(false)) - 1); } }

        protected override void OnPaint(PaintEventArgs e) { if (redraw) base.OnPaint(e); }

        /// <summary>Keeps the active cell set before the sheet was first shown (the grid would move it to the first cell).</summary>
        protected override void OnHandleCreated(EventArgs e) { KeepCurrent(() => base.OnHandleCreated(e)); }
        protected override void OnVisibleChanged(EventArgs e) { KeepCurrent(() => base.OnVisibleChanged(e)); }
        protected override void OnBindingContextChanged(EventArgs e) { KeepCurrent(() => base.OnBindingContextChanged(e)); }
        void KeepCurrent(Action run)
        {
            int r = CurrentCell?.RowIndex ?? -1, c = CurrentCell?.ColumnIndex ?? -1;
            run();
            if (r >= 0 && r < RowCount && c >= 0 && c < ColumnCount && Columns[c].Visible && (CurrentCell == null || CurrentCell.RowIndex != r || CurrentCell.ColumnIndex != c)) CurrentCell = Rows[r].Cells[c];
        }

        protected override void OnEnter(EventArgs e) { base.OnEnter(e); UpdateHighlight(); }
        protected override void OnLeave(EventArgs e) { base.OnLeave(e); BeginInvoke((Action)UpdateHighlight); }

        protected override void OnCellFormatting(DataGridViewCellFormattingEventArgs e)
        {
            if (e.RowIndex >= 0 && e.ColumnIndex >= 0)
            {
                e.Value = EditorAt(e.RowIndex, e.ColumnIndex).Display(Rows[e.RowIndex].Cells[e.ColumnIndex].Value);
                e.FormattingApplied = true;
            }
            base.OnCellFormatting(e);
        }

        protected override void OnCellParsing(DataGridViewCellParsingEventArgs e)
        {
            e.Value = EditorAt(e.RowIndex, e.ColumnIndex).Parse(Convert.ToString(e.Value));
            e.ParsingApplied = true;
            base.OnCellParsing(e);
        }

        protected override void OnCellBeginEdit(DataGridViewCellCancelEventArgs e)
        {
            CellEditor ed = EditorAt(e.RowIndex, e.ColumnIndex);
            if (ed.ReadOnly || editType == EditType.ReadOnly || editType == EditType.Search) { e.Cancel = true; return; }
            if (RaiseEnterEdit(e.RowIndex, e.ColumnIndex)) { e.Cancel = true; return; }
            base.OnCellBeginEdit(e);
        }

        protected override void OnEditingControlShowing(DataGridViewEditingControlShowingEventArgs e)
        {
            base.OnEditingControlShowing(e);
            if (editingBox != null) { editingBox.TextChanged -= EditingTextChanged; editingBox.KeyDown -= EditingKeyDown; }
            editingBox = e.Control as TextBox;
            if (editingBox == null || CurrentCell == null) return;
            editingBox.TextChanged += EditingTextChanged;
            editingBox.KeyDown += EditingKeyDown;
            CellEditor ed = EditorAt(CurrentCell.RowIndex, CurrentCell.ColumnIndex);
            ed.EditingBox = editingBox;
            editingBox.Multiline = ed is TextEditor te && te.MultiLine;
            editingBox.Text = Convert.ToString(ed.Parse(ed.Display(CurrentCell.Value)) ?? "");
            if (ed is NumberEditor) editingBox.Text = CurrentCell.Value == null || CurrentCell.Value is DBNull ? "" : Convert.ToDecimal(CurrentCell.Value).ToString();
            editingBox.ImeMode = imeModes.TryGetValue(Key(CurrentCell.RowIndex, CurrentCell.ColumnIndex), out var ime) && ime == ImeSentenceMode.Hiragana ? ImeMode.Hiragana : ImeMode.NoControl;
            if (editType == EditType.OverWrite) editingBox.SelectAll();
        }

        void EditingTextChanged(object sender, EventArgs e)
        {
            if (CurrentCell == null) return;
            RaiseNotify(CurrentCell.RowIndex, CurrentCell.ColumnIndex, CellNotifyEvents.ValueChanged);
            RaiseNotify(CurrentCell.RowIndex, CurrentCell.ColumnIndex, CellNotifyEvents.TextChanged);
        }

        /// <summary>Keys typed into the cell editor that the text box does not use reach the sheet's KeyDown.</summary>
        void EditingKeyDown(object sender, KeyEventArgs e)
        {
            Keys k = e.KeyCode;
            if ((k >= Keys.F1 && k <= Keys.F24) || k == Keys.Multiply || k == Keys.Divide)
            {
                OnKeyDown(e);
                if (e.Handled) e.SuppressKeyPress = true;
            }
        }

        protected override void OnCellEndEdit(DataGridViewCellEventArgs e)
        {
            base.OnCellEndEdit(e);
            RaiseLeaveEdit(e.RowIndex, e.ColumnIndex);
            if (editingBox != null) EditorAt(e.RowIndex, e.ColumnIndex).EditingBox = null;
        }

        protected override void OnCellEnter(DataGridViewCellEventArgs e)
        {
            base.OnCellEnter(e);
            RaiseEntered(e.RowIndex, e.ColumnIndex);
            RaiseNotify(e.RowIndex, e.ColumnIndex, CellNotifyEvents.ActiveCellChanged);
        }

        /// <summary>A handler that sets NewPosition sends the active cell there once the move is over.</summary>
        protected override void OnCellLeave(DataGridViewCellEventArgs e)
        {
            if (!redirecting)
            {
                int nr = target?[0] ?? -1, nc = target?[1] ?? -1;
                if (RaiseLeave(e.RowIndex, e.ColumnIndex, nr, nc, out int tr, out int tc))
                    BeginInvoke((Action)(() => { redirecting = true; try { MoveTo(tr, tc); } finally { redirecting = false; } }));
            }
            base.OnCellLeave(e);
        }

        protected override void OnCellValueChanged(DataGridViewCellEventArgs e)
        {
            base.OnCellValueChanged(e);
            if (e.RowIndex >= 0 && e.ColumnIndex >= 0) RaiseValueChanged(e.RowIndex, e.ColumnIndex);
        }

        protected override void OnCellDoubleClick(DataGridViewCellEventArgs e)
        {
            base.OnCellDoubleClick(e);
            if (e.RowIndex >= 0 && e.ColumnIndex >= 0) RaiseDoubleClick(e.RowIndex, e.ColumnIndex);
        }

        protected override void OnColumnWidthChanged(DataGridViewColumnEventArgs e)
        {
            base.OnColumnWidthChanged(e);
            RaiseColumnWidthChanged(new ResizedEventArgs(new Span(e.Column.Index, e.Column.Index), e.Column.Width));
        }

        internal abstract void RaiseEntered(int gridRow, int column);
        /// <summary>True when a handler changed NewPosition to (toRow, toColumn).</summary>
        internal abstract bool RaiseLeave(int gridRow, int column, int newRow, int newColumn, out int toRow, out int toColumn);
        internal abstract bool RaiseEnterEdit(int gridRow, int column);
        internal abstract void RaiseLeaveEdit(int gridRow, int column);
        internal abstract void RaiseValueChanged(int gridRow, int column);
        internal abstract void RaiseNotify(int gridRow, int column, CellNotifyEvents name);
        internal virtual void RaiseDoubleClick(int gridRow, int column) { }
        internal virtual void RaiseColumnWidthChanged(ResizedEventArgs e) { }

        protected override bool IsInputKey(Keys keyData)
        {
            Keys k = keyData & Keys.KeyCode;
            if (k == Keys.Enter || (k == Keys.Tab && ProcessTabKey)) return true;
            return base.IsInputKey(keyData);
        }

        /// <summary>Enter and Tab in the cell editor end the edit and then go through KeyDown like any other key.</summary>
        protected override bool ProcessDialogKey(Keys keyData)
        {
            Keys k = keyData & Keys.KeyCode;
            if (IsCurrentCellInEditMode && (k == Keys.Enter || (k == Keys.Tab && ProcessTabKey) ||
                (ExitOnArrows && (k == Keys.Up || k == Keys.Down))))
            {
                OnKeyDown(new KeyEventArgs(keyData));
                return true;
            }
            return base.ProcessDialogKey(keyData);
        }

        protected override bool ProcessDataGridViewKey(KeyEventArgs e)
        {
            return false;
        }

        bool dropChar;
        /// <summary>A key typed on the grid while no cell is edited reaches KeyDown and KeyUp once, and starts no edit
        /// by itself (the grid would start the edit, hand the key to the editor and then raise KeyDown too); the
        /// character of a key that KeyDown handles is dropped, any other starts the edit as before.</summary>
        protected override bool ProcessKeyEventArgs(ref Message m)
        {
            const int WM_KEYDOWN = 0x100, WM_KEYUP = 0x101, WM_CHAR = 0x102;
            if (m.Msg == WM_CHAR && dropChar) { dropChar = false; return true; }
            if (m.Msg == WM_KEYDOWN) dropChar = false;
            if ((m.Msg != WM_KEYDOWN && m.Msg != WM_KEYUP) || IsCurrentCellInEditMode) return base.ProcessKeyEventArgs(ref m);
            var e = new KeyEventArgs((Keys)m.WParam.ToInt32() | ModifierKeys);
            if (m.Msg == WM_KEYUP) { OnKeyUp(e); return e.Handled; }
            OnKeyDown(e);
            dropChar = e.Handled || e.SuppressKeyPress;
            return e.Handled;
        }

        /// <summary>Shortcuts first; then Enter/Tab move to the next cell (Shift: previous), Escape cancels the edit, and the grid's own keys.</summary>
        protected override void OnKeyDown(KeyEventArgs e)
        {
            if (Shortcuts.TryGet(e.KeyData, out int[] actions))
            {
                foreach (int a in actions) if (a >= 0) KeyAction((MKeyAction)a);
                e.Handled = true;
                return;
            }
            base.OnKeyDown(e);
            if (e.Handled) return;
            switch (e.KeyCode)
            {
                case Keys.Enter:
                case Keys.Tab:
                    if (IsCurrentCellInEditMode) EndEdit();
                    MoveActive(!e.Shift);
                    e.Handled = true;
                    break;
                case Keys.Escape:
                    if (IsCurrentCellInEditMode) { CancelEdit(); EndEdit(); e.Handled = true; }
                    break;
                case Keys.F2:
                    BeginEdit(false); e.Handled = true; break;
                case Keys.Up: case Keys.Down: case Keys.Left: case Keys.Right: case Keys.Home: case Keys.End: case Keys.PageUp: case Keys.PageDown:
                    if (IsCurrentCellInEditMode) EndEdit();
                    if (CurrentCell != null)
                    {
                        int r = CurrentCell.RowIndex, c = CurrentCell.ColumnIndex;
                        if (e.KeyCode == Keys.Up) r--; else if (e.KeyCode == Keys.Down) r++;
                        else if (e.KeyCode == Keys.Left) c--; else if (e.KeyCode == Keys.Right) c++;
                        else if (e.KeyCode == Keys.Home) c = 0; else if (e.KeyCode == Keys.End) c = ColumnCount - 1;
                        else if (e.KeyCode == Keys.PageUp) r = 0; else r = RowCount - 1;
                        if (r >= 0 && r < RowCount && c >= 0 && c < ColumnCount) CurrentCell = Rows[r].Cells[c];
                    }
                    e.Handled = true;
                    break;
                case Keys.Delete:
                    if (!IsCurrentCellInEditMode && CurrentCell != null && !ReadOnly && !EditorAt(CurrentCell.RowIndex, CurrentCell.ColumnIndex).ReadOnly)
                    { CurrentCell.Value = null; e.Handled = true; }
                    break;
            }
        }

        protected override void OnKeyPress(KeyPressEventArgs e)
        {
            base.OnKeyPress(e);
            if (e.Handled || IsCurrentCellInEditMode || CurrentCell == null || char.IsControl(e.KeyChar)) return;
            if (BeginEdit(true) && editingBox != null)
            {
                editingBox.SelectedText = e.KeyChar.ToString();
                e.Handled = true;
            }
        }

        /// <summary>Fills the cells from a list: each item becomes a record (a grid row per template row) and
        /// cells with a bound field take that field's value. A list that reports changes is read again.</summary>
        internal void Fill(object source, Func<int, int, string> field, int templateRows, Action<int> setRecords)
        {
            IList list = source is IListSource ls ? ls.GetList() : source as IList;
            setRecords(list?.Count ?? 0);
            if (list == null) return;
            for (int i = 0; i < list.Count; i++)
                for (int r = 0; r < templateRows; r++)
                    for (int c = 0; c < ColumnCount; c++)
                    {
                        string f = field(c, r);
                        if (string.IsNullOrEmpty(f)) continue;
                        object row = list[i];
                        object v = row is DataRowView drv ? drv[f] : TypeDescriptor.GetProperties(row)[f]?.GetValue(row);
                        Rows[i * templateRows + r].Cells[c].Value = v is DBNull ? null : v;
                    }
        }
    }

    /// <summary>A cell of a MultiRowSheet.</summary>
    public class MCell
    {
        readonly SheetBase sheet;
        readonly int gridRow, column;
        internal MCell(SheetBase sheet, int gridRow, int column) { this.sheet = sheet; this.gridRow = gridRow; this.column = column; }

        public object Value
        {
            get { object v = sheet.Rows[gridRow].Cells[column].Value; return v is DBNull ? null : v; }
            set { sheet.Rows[gridRow].Cells[column].Value = value; }
        }
        /// <summary>The text shown (while the cell is edited, the text typed so far).</summary>
        public string Text { get { return sheet.TextAt(gridRow, column); } set { Value = sheet.EditorAt(gridRow, column).Parse(value ?? ""); } }
        public CellEditor Editor
        {
            get { return sheet.EditorAt(gridRow, column); }
            set { sheet.editors[SheetBase.Key(gridRow, column)] = value ?? new TextEditor(); sheet.InvalidateCell(column, gridRow); }
        }
        public ImeSentenceMode ImeSentenceMode
        {
            get { return sheet.imeModes.TryGetValue(SheetBase.Key(gridRow, column), out var m) ? m : ImeSentenceMode.NoControl; }
            set { sheet.imeModes[SheetBase.Key(gridRow, column)] = value; }
        }
    }

    /// <summary>A cell of a Sheet.</summary>
    public class Cell : MCell
    {
        internal Cell(SheetBase sheet, int row, int column) : base(sheet, row, column) { }
    }

    /// <summary>One record of a MultiRowSheet; (column, row) picks a cell of its template.</summary>
    public class MRow
    {
        readonly MultiRowSheet sheet;
        readonly int mRow;
        internal MRow(MultiRowSheet sheet, int mRow) { this.sheet = sheet; this.mRow = mRow; }
        public MCell this[int column, int row] { get { return sheet[mRow, column, row]; } }
    }

    public class MultiRowSheet : SheetBase
    {
        int templateRows = 1;
        Template template;
        object dataSource;

        public event MCellNotifyEventHandler CellNotify;
        public event MEnteringCellEventHandler EnteringCell;
        public event EventHandler EnteredCell;
        public event MLeaveCellEventHandler LeaveCell;
        public event MEnterEditEventHandler EnterEdit;
        public event MLeaveEditEventHandler LeaveEdit;
        public new event MCellValueChangedEventHandler CellValueChanged;
        public new event MClickEventHandler CellDoubleClick;
        public new event ResizedEventHandler ColumnWidthChanged;

        public TemplateData Data { get; set; }
        public MViewMode ViewMode { get; set; }

        /// <summary>The number of records; each takes as many grid rows as the template has rows.</summary>
        public int MaxMRows
        {
            get { return RowCount / templateRows; }
            set { RowCount = Math.Max(0, value) * templateRows; }
        }

        int GridRow(MPosition p) { return p.MRow * templateRows + p.Row; }
        MPosition ToPosition(int gridRow, int column) { return gridRow < 0 ? new MPosition(-1, -1, -1) : new MPosition(gridRow / templateRows, column, gridRow % templateRows); }

        public MCell this[int mRow, int column, int row] { get { return this[new MPosition(mRow, column, row)]; } }
        public MCell this[MPosition position]
        {
            get
            {
                int r = GridRow(position);
                if (r < 0 || r >= RowCount || position.Column < 0 || position.Column >= ColumnCount) throw new ArgumentOutOfRangeException(nameof(position));
                return new MCell(this, r, position.Column);
            }
        }
        public MRow GetMRow(int mRow) { return new MRow(this, mRow); }

        /// <summary>The active cell; (-1, -1, -1) when there is none.</summary>
        public MPosition ActivePosition
        {
            get { return CurrentCell == null ? new MPosition(-1, -1, -1) : ToPosition(CurrentCell.RowIndex, CurrentCell.ColumnIndex); }
            set { int r = GridRow(value); if (r >= 0 && r < RowCount && value.Column >= 0 && value.Column < ColumnCount) CurrentCell = Rows[r].Cells[value.Column]; }
        }
        public MCell ActiveCell { get { return CurrentCell == null ? null : new MCell(this, CurrentCell.RowIndex, CurrentCell.ColumnIndex); } }

        public Rectangle PositionToRectangle(MPosition position) { return GetCellDisplayRectangle(position.Column, GridRow(position), false); }

        /// <summary>Takes the layout saved by TemplateFileProcessor.Save: columns, widths, captions, bound fields.</summary>
        public void LoadTemplate(Stream stream)
        {
            template = TemplateFileProcessor.Load(stream);
            templateRows = Math.Max(1, template.Cells.Rows);
            RowCount = 0;
            ColumnCount = template.Cells.Columns;
            for (int c = 0; c < ColumnCount; c++)
            {
                Columns[c].HeaderText = template.ColumnHeaders[c, 0].Caption;
                Columns[c].SortMode = DataGridViewColumnSortMode.NotSortable;
                SetColumnWidth(c, template.Cells.widths[c]);
            }
            if (!template.ColumnHeaders.BackColor.IsEmpty) ColumnHeaders.BackColor = template.ColumnHeaders.BackColor;
            RowHeadersVisible = false;
            if (dataSource != null) Refill();
        }

        /// <summary>A list (DataView, DataTable, ...) whose items fill the records through the template's DataField names.</summary>
        public new object DataSource
        {
            get { return dataSource; }
            set
            {
                if (List is IBindingList old) old.ListChanged -= SourceChanged;
                dataSource = value;
                if (List is IBindingList bl) bl.ListChanged += SourceChanged;
                Refill();
            }
        }
        object List { get { return dataSource is DataTable t ? t.DefaultView : dataSource; } }
        void SourceChanged(object sender, ListChangedEventArgs e) { Refill(); }
        void Refill()
        {
            Fill(List,
                 (c, r) => template == null ? Columns[c].DataPropertyName : template.Cells[c, r].DataField, templateRows, n => MaxMRows = n);
        }

        protected virtual void OnCellNotify(MCellNotifyEventArgs e) { CellNotify?.Invoke(this, e); }
        protected virtual void OnEnteringCell(MEnteringCellEventArgs e) { EnteringCell?.Invoke(this, e); }
        protected virtual void OnEnteredCell(EventArgs e) { EnteredCell?.Invoke(this, e); }
        protected virtual void OnLeaveCell(MLeaveCellEventArgs e) { LeaveCell?.Invoke(this, e); }
        protected virtual void OnEnterEdit(MEnterEditEventArgs e) { EnterEdit?.Invoke(this, e); }
        protected virtual void OnLeaveEdit(MLeaveEditEventArgs e) { LeaveEdit?.Invoke(this, e); }
        protected virtual void OnCellValueChanged(MCellValueChangedEventArgs e) { CellValueChanged?.Invoke(this, e); }

        internal override void RaiseEntered(int gridRow, int column)
        {
            OnEnteringCell(new MEnteringCellEventArgs(ActivePosition, ToPosition(gridRow, column)));
            OnEnteredCell(EventArgs.Empty);
        }
        internal override bool RaiseLeave(int gridRow, int column, int newRow, int newColumn, out int toRow, out int toColumn)
        {
            MPosition np = newRow < 0 ? new MPosition(-1, -1, -1) : ToPosition(newRow, newColumn);
            var e = new MLeaveCellEventArgs(ToPosition(gridRow, column), np, moveStatus);
            OnLeaveCell(e);
            toRow = e.NewPosition.MRow < 0 ? -1 : GridRow(e.NewPosition); toColumn = e.NewPosition.Column;
            return !e.NewPosition.Equals(np) && toRow >= 0;
        }

        /// <summary>The first cell shown; setting it scrolls that record to the top.</summary>
        public MPosition TopLeft
        {
            get { return RowCount == 0 ? new MPosition() : ToPosition(FirstShownRow, Math.Max(0, FirstDisplayedScrollingColumnIndex)); }
            set { FirstShownRow = GridRow(value); }
        }
        /// <summary>The last cell shown.</summary>
        public MPosition BottomRight { get { return RowCount == 0 ? new MPosition() : ToPosition(LastShownRow, ColumnCount - 1); } }
        internal override bool RaiseEnterEdit(int gridRow, int column)
        {
            var e = new MEnterEditEventArgs(ToPosition(gridRow, column));
            OnEnterEdit(e);
            return e.Cancel;
        }
        internal override void RaiseLeaveEdit(int gridRow, int column) { OnLeaveEdit(new MLeaveEditEventArgs(ToPosition(gridRow, column))); }
        internal override void RaiseValueChanged(int gridRow, int column) { OnCellValueChanged(new MCellValueChangedEventArgs(ToPosition(gridRow, column))); }
        internal override void RaiseNotify(int gridRow, int column, CellNotifyEvents name) { OnCellNotify(new MCellNotifyEventArgs(ToPosition(gridRow, column), name)); }
        internal override void RaiseDoubleClick(int gridRow, int column) { CellDoubleClick?.Invoke(this, new MClickEventArgs(ToPosition(gridRow, column))); }
        internal override void RaiseColumnWidthChanged(ResizedEventArgs e) { ColumnWidthChanged?.Invoke(this, e); }
    }

    public class Sheet : SheetBase
    {
        public event CellNotifyEventHandler CellNotify;
        public event LeaveCellEventHandler LeaveCell;
        public event EventHandler EnteredCell;

        public SheetData Data { get; set; }
        public int MaxRows { get { return RowCount; } set { RowCount = Math.Max(0, value); } }
        public int MaxColumns { get { return ColumnCount; } set { ColumnCount = Math.Max(0, value); } }

        public new Cell this[int column, int row]
        {
            get
            {
                if (row < 0 || row >= RowCount || column < 0 || column >= ColumnCount) throw new ArgumentOutOfRangeException(nameof(row));
                return new Cell(this, row, column);
            }
        }
        public Cell this[Position position] { get { return this[position.Column, position.Row]; } }

        public Position ActivePosition
        {
            get { return CurrentCell == null ? new Position(-1, -1) : new Position(CurrentCell.ColumnIndex, CurrentCell.RowIndex); }
            set { if (value.Row >= 0 && value.Row < RowCount && value.Column >= 0 && value.Column < ColumnCount) CurrentCell = Rows[value.Row].Cells[value.Column]; }
        }
        public Cell ActiveCell { get { return CurrentCell == null ? null : new Cell(this, CurrentCell.RowIndex, CurrentCell.ColumnIndex); } }

        public Rectangle PositionToRectangle(Position position) { return GetCellDisplayRectangle(position.Column, position.Row, false); }

        protected virtual void OnCellNotify(CellNotifyEventArgs e) { CellNotify?.Invoke(this, e); }
        protected virtual void OnLeaveCell(LeaveCellEventArgs e) { LeaveCell?.Invoke(this, e); }
        protected virtual void OnEnteredCell(EventArgs e) { EnteredCell?.Invoke(this, e); }

        internal override void RaiseEntered(int gridRow, int column) { OnEnteredCell(EventArgs.Empty); }
        internal override bool RaiseLeave(int gridRow, int column, int newRow, int newColumn, out int toRow, out int toColumn)
        {
            var np = new Position(newColumn, newRow);
            var e = new LeaveCellEventArgs(new Position(column, gridRow), np, moveStatus);
            OnLeaveCell(e);
            toRow = e.NewPosition.Row; toColumn = e.NewPosition.Column;
            return !e.NewPosition.Equals(np) && toRow >= 0;
        }
        internal override bool RaiseEnterEdit(int gridRow, int column) { return false; }
        internal override void RaiseLeaveEdit(int gridRow, int column) { }
        internal override void RaiseValueChanged(int gridRow, int column) { }
        internal override void RaiseNotify(int gridRow, int column, CellNotifyEvents name) { OnCellNotify(new CellNotifyEventArgs(new Position(column, gridRow), name)); }
    }
}
