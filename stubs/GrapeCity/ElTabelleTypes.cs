// Stands in for the GrapeCity ElTabelle (GrapeCity.Win.ElTabelle) value types: positions, enums, event
// arguments, templates (Template, TemplateFileProcessor) and the number / text cell editors.
using System;
using System.Drawing;
using System.IO;
using System.Runtime.Serialization.Formatters.Binary;

namespace GrapeCity.Win.ElTabelle
{
    /// <summary>A cell of a Sheet: column and row.</summary>
    [Serializable]
    public struct Position
    {
        int column1, row1;   // stored plus one, so the default value is the empty position (-1, -1)
        public Position(int column, int row) { column1 = column + 1; row1 = row + 1; }
        public int Column { get { return column1 - 1; } set { column1 = value + 1; } }
        public int Row { get { return row1 - 1; } set { row1 = value + 1; } }
        public bool IsEmpty { get { return column1 == 0 && row1 == 0; } }
    }

    /// <summary>A cell of a MultiRowSheet: record (MRow), then column and row inside the record's template.</summary>
    [Serializable]
    public struct MPosition
    {
        int mRow1, column1, row1;   // stored plus one, so the default value (Nothing) is the empty position (-1, -1, -1)
        public MPosition(int mRow, int column, int row) { mRow1 = mRow + 1; column1 = column + 1; row1 = row + 1; }
        public int MRow { get { return mRow1 - 1; } set { mRow1 = value + 1; } }
        public int Column { get { return column1 - 1; } set { column1 = value + 1; } }
        public int Row { get { return row1 - 1; } set { row1 = value + 1; } }
        public bool IsEmpty { get { return mRow1 == 0 && column1 == 0 && row1 == 0; } }
    }

    public enum EditType { OverWrite, Insert, ReadOnly, Search }
    public enum MViewMode { Grid, Row, Cell, Record }
    public enum SelectableArea { Cells, CellsWithHeaders, None }
    public enum SelectionType { Single, Multiple, None }
    public enum CellNotifyEvents { ActiveCellChanged, ValueChanged, EditStarted, EditEnded, TextChanged }
    /// <summary>What a key does; Leave ends the edit of the active cell and keeps what was typed.</summary>
    public enum MKeyAction { None = -1, Leave = 0, Cancel, NextCell, PreviousCell, BeginEdit }
    /// <summary>How a key move left the cell: within the sheet, past the end of a row, or past the last cell.</summary>
    public enum MoveStatus { Normal, MultiLineEndOfRow, MultiLineEndOfSheet }
    public enum ImeSentenceMode { NoControl, Disable, Hiragana, Katakana, Alpha }

    [Serializable] public class TemplateData { }
    [Serializable] public class SheetData { }

    public class CellNotifyEventArgs : EventArgs
    {
        public CellNotifyEventArgs(Position position, CellNotifyEvents name) { Position = position; Name = name; }
        public Position Position { get; }
        public CellNotifyEvents Name { get; }
    }
    public class MCellNotifyEventArgs : EventArgs
    {
        public MCellNotifyEventArgs(MPosition position, CellNotifyEvents name) { Position = position; Name = name; }
        public MPosition Position { get; }
        public CellNotifyEvents Name { get; }
    }
    public class LeaveCellEventArgs : System.ComponentModel.CancelEventArgs
    {
        public LeaveCellEventArgs(Position position, Position newPosition, MoveStatus moveStatus) { Position = position; NewPosition = newPosition; MoveStatus = moveStatus; }
        public Position Position { get; }
        /// <summary>Where the active cell goes; setting it sends the active cell there instead.</summary>
        public Position NewPosition { get; set; }
        public MoveStatus MoveStatus { get; }
    }
    public class MLeaveCellEventArgs : System.ComponentModel.CancelEventArgs
    {
        public MLeaveCellEventArgs(MPosition position, MPosition newPosition, MoveStatus moveStatus) { Position = position; NewPosition = newPosition; MoveStatus = moveStatus; }
        public MPosition Position { get; }
        /// <summary>Where the active cell goes; setting it sends the active cell there instead.</summary>
        public MPosition NewPosition { get; set; }
        public MoveStatus MoveStatus { get; }
    }
    public class MEnteringCellEventArgs : System.ComponentModel.CancelEventArgs
    {
        public MEnteringCellEventArgs(MPosition position, MPosition newPosition) { Position = position; NewPosition = newPosition; }
        public MPosition Position { get; }
        public MPosition NewPosition { get; }
    }
    public class MEnterEditEventArgs : System.ComponentModel.CancelEventArgs
    {
        public MEnterEditEventArgs(MPosition position) { Position = position; }
        public MPosition Position { get; }
    }
    public class MLeaveEditEventArgs : System.ComponentModel.CancelEventArgs
    {
        public MLeaveEditEventArgs(MPosition position) { Position = position; }
        public MPosition Position { get; }
    }
    public class MCellValueChangedEventArgs : EventArgs
    {
        public MCellValueChangedEventArgs(MPosition position) { Position = position; }
        public MPosition Position { get; }
    }
    public class MClickEventArgs : EventArgs
    {
        public MClickEventArgs(MPosition position) { Position = position; }
        public MPosition Position { get; }
    }

    public struct Span
    {
        public Span(int start, int end) { Start = start; End = end; }
        public int Start { get; }
        public int End { get; }
    }
    public class ResizedEventArgs : EventArgs
    {
        public ResizedEventArgs(Span spanSize, int size) { SpanSize = spanSize; Size = size; }
        /// <summary>The columns (or rows) resized.</summary>
        public Span SpanSize { get; }
        public int Size { get; }
    }

    public delegate void CellNotifyEventHandler(object sender, CellNotifyEventArgs e);
    public delegate void MCellNotifyEventHandler(object sender, MCellNotifyEventArgs e);
    public delegate void LeaveCellEventHandler(object sender, LeaveCellEventArgs e);
    public delegate void MLeaveCellEventHandler(object sender, MLeaveCellEventArgs e);
    public delegate void MEnteringCellEventHandler(object sender, MEnteringCellEventArgs e);
    public delegate void MEnterEditEventHandler(object sender, MEnterEditEventArgs e);
    public delegate void MLeaveEditEventHandler(object sender, MLeaveEditEventArgs e);
    public delegate void MCellValueChangedEventHandler(object sender, MCellValueChangedEventArgs e);
    public delegate void MClickEventHandler(object sender, MClickEventArgs e);
    public delegate void ResizedEventHandler(object sender, ResizedEventArgs e);

    /// <summary>A block of template cells: first column/row to last column/row.</summary>
    [Serializable]
    public struct TRange
    {
        public TRange(int column1, int row1, int column2, int row2) { Column1 = column1; Row1 = row1; Column2 = column2; Row2 = row2; }
        public int Column1 { get; } public int Row1 { get; } public int Column2 { get; } public int Row2 { get; }
    }

    [Serializable]
    public class TemplateCell
    {
        public string Caption { get; set; } = "";
        public string DataField { get; set; } = "";
    }

    /// <summary>A grid of template cells (the column headers or the cells of one record).</summary>
    [Serializable]
    public class TemplateCells
    {
        readonly TemplateCell[,] cells;
        internal readonly int[] widths;
        public TemplateCells(int columns, int rows)
        {
            cells = new TemplateCell[columns, rows];
            widths = new int[columns];
            for (int c = 0; c < columns; c++) { widths[c] = 80; for (int r = 0; r < rows; r++) cells[c, r] = new TemplateCell(); }
        }
        public TemplateCell this[int column, int row] { get { return cells[column, row]; } }
        public Color BackColor { get; set; } = Color.Empty;
        public bool Visible { get; set; } = true;
        /// <summary>Merged blocks are kept as given; the stand-in shows each cell on its own.</summary>
        public void Merge(TRange range) { }
        public void SetColumnWidth(int column, int width) { widths[column] = width; }
        internal int Columns { get { return cells.GetLength(0); } }
        internal int Rows { get { return cells.GetLength(1); } }
    }

    /// <summary>The layout of one record of a MultiRowSheet: its columns, rows, headers and bound fields.</summary>
    [Serializable]
    public class Template
    {
        public Template(int columns, int rows, int columnHeaderRows, int rowHeaderColumns)
        {
            Cells = new TemplateCells(columns, rows);
            ColumnHeaders = new TemplateCells(columns, Math.Max(1, columnHeaderRows));
            RowHeaders = new TemplateCells(Math.Max(1, rowHeaderColumns), rows);
        }
        public TemplateCells Cells { get; }
        public TemplateCells ColumnHeaders { get; }
        public TemplateCells RowHeaders { get; }
    }

    public static class TemplateFileProcessor
    {
        public static void Save(Stream stream, Template template) { new BinaryFormatter().Serialize(stream, template); }
        internal static Template Load(Stream stream) { return (Template)new BinaryFormatter().Deserialize(stream); }
    }
}

namespace GrapeCity.Win.ElTabelle.Editors
{
    /// <summary>How a cell shows and takes its value.</summary>
    public abstract class CellEditor
    {
        internal System.Windows.Forms.TextBox EditingBox;
        public bool ReadOnly { get; set; }
        internal abstract string Display(object value);
        internal abstract object Parse(string text);

        /// <summary>The selected part of the text while the cell is being edited.</summary>
        public string SelectedText
        {
            get { return EditingBox?.SelectedText ?? ""; }
            set { if (EditingBox != null) EditingBox.SelectedText = value; }
        }
        public int SelectionLength
        {
            get { return EditingBox?.SelectionLength ?? 0; }
            set { if (EditingBox != null) EditingBox.SelectionLength = value; }
        }
    }

    public class TextEditor : CellEditor
    {
        public bool MultiLine { get; set; }
        public int MaxLength { get; set; }
        internal override string Display(object value) { return Convert.ToString(value); }
        internal override object Parse(string text)
        {
            if (MaxLength > 0 && text.Length > MaxLength) text = text.Substring(0, MaxLength);
            return text;
        }
    }

    /// <summary>Digit is a .NET numeric pattern such as "#,##0"; Zero and Null are the texts shown for 0 and no value.</summary>
    [Serializable]
    public class NumberFormat
    {
        public NumberFormat() { }
        public NumberFormat(string digit, string zero, string nullText) { Digit = digit; Zero = zero; Null = nullText; }
        public string Digit { get; set; } = "";
        public string Zero { get; set; } = "";
        public string Null { get; set; } = "";
    }

    public class NumberEditor : CellEditor
    {
        public decimal MaxValue { get; set; } = 99999999m;
        public decimal MinValue { get; set; } = -99999999m;
        public NumberFormat Format { get; set; } = new NumberFormat("#,##0", "", "");
        public NumberFormat DisplayFormat { get; set; } = new NumberFormat("#,##0", "0", "");

        internal override string Display(object value)
        {
            if (value == null || value is DBNull) return DisplayFormat.Null;
            decimal d = Convert.ToDecimal(value);
            if (d == 0 && DisplayFormat.Zero != "") return DisplayFormat.Zero;
            return d.ToString(DisplayFormat.Digit == "" ? "0.##########" : DisplayFormat.Digit);
        }

        /// <summary>The typed number, kept within MinValue..MaxValue; blank is no value.</summary>
        internal override object Parse(string text)
        {
            text = (text ?? "").Replace(",", "").Trim();
            if (text == "" || text == DisplayFormat.Null) return null;
            if (!decimal.TryParse(text, out decimal d)) return null;
            return Math.Max(MinValue, Math.Min(MaxValue, d));
        }
    }
}
