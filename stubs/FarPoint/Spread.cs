// Stands in for FarPoint Spread for Windows Forms (FarPoint.Win, FarPoint.Win.Spread and its
// Model/CellType namespaces, FarPoint.Excel): a sheet of cells held in memory and shown in a
// virtual-mode DataGridView, with the cell types, borders, events and file output callers use.
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Net;
using System.Text;
using System.Windows.Forms;
using FarPoint.Win.Spread.CellType;
using FarPoint.Win.Spread.Model;

namespace FarPoint.Excel
{
    /// <summary>Save options; the 16 bit asks for an .xlsx package (callers pass 31 for .xlsx, 15 otherwise).</summary>
    [Flags] public enum ExcelSaveFlags { UseOOXMLFormat = 16 }
}

namespace FarPoint.Win
{
    public enum ControlType { }

    public abstract class Border { }
    public class EmptyBorder : Border { }
    public class LineBorder : Border
    {
        public LineBorder(Color color, int thickness, bool left, bool top, bool right, bool bottom) { Color = color; Thickness = thickness; Left = left; Top = top; Right = right; Bottom = bottom; }
        public Color Color { get; }
        public int Thickness { get; }
        public bool Left { get; }
        public bool Top { get; }
        public bool Right { get; }
        public bool Bottom { get; }
    }

    /// <summary>The drop-down editor of a combo cell.</summary>
    public class FpCombo : ComboBox
    {
        public ControlType ControlType { get; set; }
    }
}

namespace FarPoint.Win.Spread.Model
{
    public enum SelectionPolicy { Single, Range }
    public enum IncludeHeaders { None }

    public class CellRange
    {
        public CellRange(int row, int column, int rowCount, int columnCount) { Row = row; Column = column; RowCount = rowCount; ColumnCount = columnCount; }
        public int Row { get; }
        public int Column { get; }
        public int RowCount { get; }
        public int ColumnCount { get; }
    }
}

namespace FarPoint.Win.Spread.CellType
{
    public enum DateTimeFormat { ShortDate, UserDefined }

    public abstract class BaseCellType
    {
        /// <summary>The text a value shows as.</summary>
        public virtual string Format(object value) => Convert.ToString(value, CultureInfo.CurrentCulture) ?? "";
        public virtual object Parse(string text) => text;
    }

    public class GeneralCellType : BaseCellType { }
    public class TextCellType : BaseCellType { }
    public class ComboBoxCellType : BaseCellType { public string[] Items { get; set; } }

    public class NumberCellType : BaseCellType
    {
        public double MinimumValue { get; set; } = double.MinValue;
        public double MaximumValue { get; set; } = double.MaxValue;
        public int DecimalPlaces { get; set; } = 2;
        public override string Format(object value) => value == null || value is DBNull ? "" : Convert.ToDouble(value, CultureInfo.CurrentCulture).ToString("F" + DecimalPlaces, CultureInfo.CurrentCulture);
        public override object Parse(string text)
        {
            if (!double.TryParse(text, NumberStyles.Any, CultureInfo.CurrentCulture, out var d)) return null;
            return Math.Min(MaximumValue, Math.Max(MinimumValue, Math.Round(d, DecimalPlaces)));
        }
    }

    public class DateTimeCellType : BaseCellType
    {
        public DateTime MinimumDate { get; set; } = DateTime.MinValue;
        public DateTime MaximumDate { get; set; } = DateTime.MaxValue;
        public AutoCompleteMode AutoCompleteMode { get; set; }
        public string DateSeparator { get; set; } = "/";
        public string UserDefinedFormat { get; set; }
        public DateTimeFormat DateTimeFormat { get; set; }
        private string Pattern => DateTimeFormat == DateTimeFormat.UserDefined && !string.IsNullOrEmpty(UserDefinedFormat) ? UserDefinedFormat : "d";
        public override string Format(object value) => value is DateTime d ? d.ToString(Pattern, CultureInfo.CurrentCulture) : base.Format(value);
        public override object Parse(string text)
        {
            if (!DateTime.TryParse(text, CultureInfo.CurrentCulture, DateTimeStyles.None, out var d)) return null;
            return d < MinimumDate ? MinimumDate : d > MaximumDate ? MaximumDate : d;
        }
    }

    public class MaskCellType : BaseCellType, IDisposable
    {
        public string Mask { get; set; }
        public char MaskChar { get; set; } = '_';
        /// <summary>Puts the characters of the value into the mask's # (digit), A, ? and &amp; places.</summary>
        public override string Format(object value)
        {
            var text = base.Format(value);
            if (string.IsNullOrEmpty(Mask)) return text;
            var sb = new StringBuilder();
            int i = 0;
            foreach (var m in Mask)
            {
                if ("#9A?&aLC0".IndexOf(m) >= 0) sb.Append(i < text.Length ? text[i++] : MaskChar);
                else sb.Append(m);
            }
            return sb.ToString();
        }
        public void Dispose() { }
    }
}

namespace FarPoint.Win.Spread
{
    public enum OperationMode { Normal, ReadOnly }
    public enum SelectionBlockOptions { None, Cells }
    public enum CursorType { Normal, LockedCell }
    public enum ScrollBarPolicy { AsNeeded, Never }
    public enum VerticalPosition { Center }
    public enum HorizontalPosition { Center }
    public enum TextTipPolicy { Shown, Disabled }

    public interface ISelectionRenderer
    {
        void PaintSelection(Graphics g, int x, int y, int width, int height);
    }

    public class StyleInfo
    {
        public Color BackColor { get; set; } = SystemColors.Window;
        public Color ForeColor { get; set; } = SystemColors.WindowText;
        public Font Font { get; set; }
    }

    public class Column
    {
        internal Column(int index) { Index = index; }
        public int Index { get; }
        public float Width { get; set; } = 60;
        public string Label { get; set; }
    }

    public class Row
    {
        internal Row(int index) { Index = index; }
        public int Index { get; }
        public float Height { get; set; } = 20;
    }

    public class Columns
    {
        private readonly Dictionary<int, Column> items = new Dictionary<int, Column>();
        internal Columns(Func<int> count, Action<int> setCount) { getCount = count; this.setCount = setCount; }
        private readonly Func<int> getCount;
        private readonly Action<int> setCount;
        public int Count { get => getCount(); set => setCount(value); }
        public Column this[int index] { get { if (!items.TryGetValue(index, out var c)) items[index] = c = new Column(index); return c; } }
    }

    public class Rows
    {
        private readonly Dictionary<int, Row> items = new Dictionary<int, Row>();
        internal Rows(Func<int> count, Action<int> setCount) { getCount = count; this.setCount = setCount; }
        private readonly Func<int> getCount;
        private readonly Action<int> setCount;
        public int Count { get => getCount(); set => setCount(value); }
        public Row this[int index] { get { if (!items.TryGetValue(index, out var r)) items[index] = r = new Row(index); return r; } }
    }

    public class HeaderView
    {
        internal HeaderView(int rows, int columns) { Rows = new Rows(() => rows, n => rows = n); Columns = new Columns(() => columns, n => columns = n); }
        public Rows Rows { get; }
        public Columns Columns { get; }
    }

    public class CellEditor
    {
        private readonly FpSpread spread;
        internal CellEditor(FpSpread spread) { this.spread = spread; }
        public void StopEditing() => spread?.StopCellEditing();
    }

    /// <summary>One cell, or a block of cells when made from a range; setters apply to every cell in it.</summary>
    public class Cell
    {
        private readonly SheetView sheet;
        private readonly int row, col, row2, col2;
        internal Cell(SheetView sheet, int row, int col, int row2, int col2) { this.sheet = sheet; this.row = row; this.col = col; this.row2 = row2; this.col2 = col2; }
        private SheetView.CellData Data => sheet.DataAt(row, col);
        private void Each(Action<SheetView.CellData> set) { for (int r = row; r <= row2; r++) for (int c = col; c <= col2; c++) set(sheet.DataAt(r, c)); sheet.Changed(); }

        public Row Row => sheet.Rows[row];
        public Column Column => sheet.Columns[col];
        public object Value { get => Data.Value; set { Each(d => d.Value = value); sheet.OnCellChanged(row, col); } }
        public string Text
        {
            get => Data.Value == null ? "" : (Data.CellType ?? sheet.DefaultCellType).Format(Data.Value);
            set { Each(d => d.Value = (d.CellType ?? sheet.DefaultCellType).Parse(value)); sheet.OnCellChanged(row, col); }
        }
        public Color BackColor { get => Data.BackColor ?? sheet.DefaultStyle.BackColor; set => Each(d => d.BackColor = value); }
        public Color ForeColor { get => Data.ForeColor ?? sheet.DefaultStyle.ForeColor; set => Each(d => d.ForeColor = value); }
        public Border Border { get => Data.Border; set => Each(d => d.Border = value); }
        public BaseCellType CellType { get => Data.CellType; set => Each(d => d.CellType = value); }
        public CellEditor Editor => sheet.Owner?.EditingControl != null ? new CellEditor(sheet.Owner) : null;
    }

    public class ChangeEventArgs : EventArgs
    {
        public ChangeEventArgs(SpreadView view, int row, int column) { View = view; Row = row; Column = column; }
        public SpreadView View { get; }
        public int Row { get; }
        public int Column { get; }
    }
    public delegate void ChangeEventHandler(object sender, ChangeEventArgs e);

    public class SelectionChangedEventArgs : EventArgs
    {
        public SelectionChangedEventArgs(SpreadView view, CellRange range) { View = view; Range = range; }
        public SpreadView View { get; }
        public CellRange Range { get; }
    }
    public delegate void SelectionChangedEventHandler(object sender, SelectionChangedEventArgs e);

    /// <summary>A sheet: cells kept by row and column, with its selection and active cell.</summary>
    public class SheetView
    {
        internal class CellData
        {
            public object Value;
            public Color? BackColor, ForeColor;
            public Border Border;
            public BaseCellType CellType;
        }

        private readonly Dictionary<long, CellData> cells = new Dictionary<long, CellData>();
        private readonly List<CellRange> selections = new List<CellRange>();
        private int rowCount = 500, columnCount = 26;

        public SheetView() { Rows = new Rows(() => rowCount, n => { rowCount = n; Changed(); }); Columns = new Columns(() => columnCount, n => { columnCount = n; Changed(); }); }

        internal FpSpread Owner { get; set; }
        internal BaseCellType DefaultCellType { get; } = new GeneralCellType();
        public Rows Rows { get; }
        public Columns Columns { get; }
        public int RowCount { get => rowCount; set => Rows.Count = value; }
        public int ColumnCount { get => columnCount; set => Columns.Count = value; }
        public HeaderView ColumnHeader { get; } = new HeaderView(1, 0);
        public HeaderView RowHeader { get; } = new HeaderView(0, 1);
        public StyleInfo DefaultStyle { get; } = new StyleInfo();
        public OperationMode OperationMode { get; set; }
        public SelectionPolicy SelectionPolicy { get; set; } = SelectionPolicy.Range;
        public bool Protect { get; set; }
        public bool ColumnHeaderVisible { get; set; } = true;
        public int ActiveRowIndex { get; set; }
        public int ActiveColumnIndex { get; set; }
        public Row ActiveRow => Rows[ActiveRowIndex];
        public Column ActiveColumn => Columns[ActiveColumnIndex];

        public event ChangeEventHandler CellChanged;
        public event SelectionChangedEventHandler SelectionChanged;

        internal CellData DataAt(int row, int col)
        {
            long key = ((long)row << 32) | (uint)col;
            if (!cells.TryGetValue(key, out var d)) cells[key] = d = new CellData();
            return d;
        }

        internal bool HasData(int row, int col) => cells.TryGetValue(((long)row << 32) | (uint)col, out var d) && d.Value != null;

        public CellsAccessor Cells => new CellsAccessor(this);

        public class CellsAccessor
        {
            private readonly SheetView sheet;
            internal CellsAccessor(SheetView sheet) { this.sheet = sheet; }
            public Cell this[int row, int column] => new Cell(sheet, row, column, row, column);
            public Cell this[int row, int column, int row2, int column2] => new Cell(sheet, Math.Min(row, row2), Math.Min(column, column2), Math.Max(row, row2), Math.Max(column, column2));
        }

        public object GetValue(int row, int column) => HasData(row, column) ? DataAt(row, column).Value : null;
        internal string GetText(int row, int column) => Cells[row, column].Text;

        public void ClearRange(int row, int column, int rowCount, int columnCount, bool dataOnly)
        {
            int r2 = rowCount < 0 ? this.rowCount - 1 : row + rowCount - 1, c2 = columnCount < 0 ? this.columnCount - 1 : column + columnCount - 1;
            foreach (var key in cells.Keys.ToList())
            {
                int r = (int)(key >> 32), c = (int)(key & 0xffffffff);
                if (r < Math.Max(row, 0) || r > r2 || c < Math.Max(column, 0) || c > c2) continue;
                if (dataOnly) cells[key].Value = null; else cells.Remove(key);
            }
            Changed();
        }

        public void AddSelection(int row, int column, int rowCount, int columnCount)
        {
            if (SelectionPolicy == SelectionPolicy.Single) selections.Clear();
            var range = new CellRange(row, column, rowCount, columnCount);
            selections.Add(range);
            SelectionChanged?.Invoke(this, new SelectionChangedEventArgs(null, range));
        }

        public void ClearSelection() => selections.Clear();

        internal int LastUsedRow => cells.Where(p => p.Value.Value != null).Select(p => (int)(p.Key >> 32)).DefaultIfEmpty(-1).Max();
        internal int LastUsedColumn => cells.Where(p => p.Value.Value != null).Select(p => (int)(p.Key & 0xffffffff)).DefaultIfEmpty(-1).Max();

        /// <summary>Writes the used cells' text, rows split by rowDelim and cells by columnDelim.</summary>
        public bool SaveTextFile(string fileName, bool unformatted, IncludeHeaders headers, string rowDelim, string columnDelim, string cellDelim)
        {
            var sb = new StringBuilder();
            int lastCol = LastUsedColumn;
            for (int r = 0; r <= LastUsedRow; r++)
            {
                for (int c = 0; c <= lastCol; c++)
                {
                    if (c > 0) sb.Append(columnDelim);
                    sb.Append(cellDelim).Append(unformatted ? Convert.ToString(GetValue(r, c), CultureInfo.CurrentCulture) : GetText(r, c)).Append(cellDelim);
                }
                sb.Append(rowDelim);
            }
            File.WriteAllText(fileName, sb.ToString());
            return true;
        }

        public bool SaveHtml(string fileName)
        {
            var sb = new StringBuilder("<html><body><table border=\"1\">");
            int lastCol = LastUsedColumn;
            for (int r = 0; r <= LastUsedRow; r++)
            {
                sb.Append("<tr>");
                for (int c = 0; c <= lastCol; c++) sb.Append("<td>").Append(WebUtility.HtmlEncode(GetText(r, c))).Append("</td>");
                sb.Append("</tr>");
            }
            File.WriteAllText(fileName, sb.Append("</table></body></html>").ToString());
            return true;
        }

        internal void OnCellChanged(int row, int column) => CellChanged?.Invoke(this, new ChangeEventArgs(null, row, column));
        internal void Changed() => Owner?.Reload();
    }

    public class SheetViewCollection : List<SheetView>
    {
        private readonly FpSpread owner;
        internal SheetViewCollection(FpSpread owner) { this.owner = owner; }
        public new void Add(SheetView sheet) { sheet.Owner = owner; base.Add(sheet); owner.Reload(); }
    }

    /// <summary>The view of the spread's sheets.</summary>
    public class SpreadView
    {
        private readonly FpSpread spread;
        internal SpreadView(FpSpread spread) { this.spread = spread; }
        public SheetViewCollection Sheets => spread.Sheets;
        public int GetActiveRowViewportIndex() => 0;
        public int GetActiveColumnViewportIndex() => 0;
        public Rectangle GetCellRectangle(int rowViewport, int columnViewport, int row, int column) => spread.CellRectangle(row, column);
    }

    public class EditorNotifyEventArgs : EventArgs
    {
        public EditorNotifyEventArgs(SpreadView view, Control editingControl, int row, int column) { View = view; EditingControl = editingControl; Row = row; Column = column; }
        public SpreadView View { get; }
        public Control EditingControl { get; }
        public int Row { get; }
        public int Column { get; }
    }
    public delegate void EditorNotifyEventHandler(object sender, EditorNotifyEventArgs e);

    public class CellClickEventArgs : EventArgs
    {
        public CellClickEventArgs(SpreadView view, int row, int column, int x, int y, MouseButtons button, bool columnHeader, bool rowHeader) { View = view; Row = row; Column = column; X = x; Y = y; Button = button; ColumnHeader = columnHeader; RowHeader = rowHeader; }
        public SpreadView View { get; }
        public int Row { get; }
        public int Column { get; }
        public int X { get; }
        public int Y { get; }
        public MouseButtons Button { get; }
        public bool ColumnHeader { get; }
        public bool RowHeader { get; }
        public bool Cancel { get; set; }
    }
    public delegate void CellClickEventHandler(object sender, CellClickEventArgs e);

    public class TopChangeEventArgs : EventArgs
    {
        public TopChangeEventArgs(int newTop) { NewTop = newTop; }
        public int NewTop { get; }
    }
    public delegate void TopChangeEventHandler(object sender, TopChangeEventArgs e);

    public class SubEditorOpeningEventArgs : CancelEventArgs
    {
        public SubEditorOpeningEventArgs(int row, int column) { Row = row; Column = column; }
        public int Row { get; }
        public int Column { get; }
    }
    public delegate void SubEditorOpeningEventHandler(object sender, SubEditorOpeningEventArgs e);

    public class LeaveCellEventArgs : EventArgs
    {
        public LeaveCellEventArgs(SpreadView view, int row, int column, int newRow, int newColumn) { View = view; Row = row; Column = column; NewRow = newRow; NewColumn = newColumn; }
        public SpreadView View { get; }
        public int Row { get; }
        public int Column { get; }
        public int NewRow { get; }
        public int NewColumn { get; }
        public bool Cancel { get; set; }
    }
    public delegate void LeaveCellEventHandler(object sender, LeaveCellEventArgs e);

    public class EnterCellEventArgs : EventArgs
    {
        public EnterCellEventArgs(SpreadView view, int row, int column) { View = view; Row = row; Column = column; }
        public SpreadView View { get; }
        public int Row { get; }
        public int Column { get; }
    }
    public delegate void EnterCellEventHandler(object sender, EnterCellEventArgs e);

    public class ColumnWidthChangedEventArgs : EventArgs
    {
        public ColumnWidthChangedEventArgs(SpreadView view, System.Collections.ArrayList columnList) { View = view; ColumnList = columnList; }
        public SpreadView View { get; }
        /// <summary>The changed columns, as ColumnWidthChangeExtents.</summary>
        public System.Collections.ArrayList ColumnList { get; }
    }
    public class ColumnWidthChangeExtents
    {
        public ColumnWidthChangeExtents(int firstColumn) { FirstColumn = firstColumn; }
        public int FirstColumn { get; }
    }
    public delegate void ColumnWidthChangedEventHandler(object sender, ColumnWidthChangedEventArgs e);

    public class TextTipFetchEventArgs : EventArgs
    {
        public TextTipFetchEventArgs(SpreadView view, int row, int column) { View = view; Row = row; Column = column; }
        public SpreadView View { get; }
        public int Row { get; }
        public int Column { get; }
        public bool ShowTip { get; set; }
        public string TipText { get; set; }
    }
    public delegate void TextTipFetchEventHandler(object sender, TextTipFetchEventArgs e);

    /// <summary>Shows the active sheet in a virtual-mode DataGridView and reports its events.</summary>
    public class FpSpread : Control, ISupportInitialize
    {
        private readonly DataGridView grid = new DataGridView
        {
            Dock = DockStyle.Fill, VirtualMode = true, AllowUserToAddRows = false, AllowUserToDeleteRows = false,
            BorderStyle = System.Windows.Forms.BorderStyle.None, BackgroundColor = SystemColors.Window,
        };
        private int lastTop;

        public FpSpread()
        {
            Sheets = new SheetViewCollection(this);
            Controls.Add(grid);
            grid.CellValueNeeded += (s, e) => e.Value = ActiveSheet?.Cells[e.RowIndex, e.ColumnIndex].Text;
            grid.CellValuePushed += (s, e) => { if (ActiveSheet != null) ActiveSheet.Cells[e.RowIndex, e.ColumnIndex].Text = Convert.ToString(e.Value, CultureInfo.CurrentCulture); };
            grid.CellFormatting += (s, e) =>
            {
                if (ActiveSheet == null || e.RowIndex < 0 || e.ColumnIndex < 0) return;
                var cell = ActiveSheet.Cells[e.RowIndex, e.ColumnIndex];
                e.CellStyle.BackColor = cell.BackColor;
                e.CellStyle.ForeColor = cell.ForeColor;
            };
            grid.CellClick += (s, e) => CellClick?.Invoke(this, Click(e, MouseButtons.Left));
            grid.CellDoubleClick += (s, e) => CellDoubleClick?.Invoke(this, Click(e, MouseButtons.Left));
            grid.CellMouseClick += (s, e) => { if (e.Button == MouseButtons.Right) CellClick?.Invoke(this, Click(new DataGridViewCellEventArgs(e.ColumnIndex, e.RowIndex), e.Button)); };
            grid.CellBeginEdit += (s, e) => { EditModeOn?.Invoke(this, EventArgs.Empty); };
            grid.EditingControlShowing += (s, e) => { e.Control.TextChanged -= EditorTextChanged; e.Control.TextChanged += EditorTextChanged; };
            grid.CellLeave += (s, e) => LeaveCell?.Invoke(this, new LeaveCellEventArgs(View, grid.CurrentCellAddress.Y, grid.CurrentCellAddress.X, e.RowIndex, e.ColumnIndex));
            grid.CellEnter += (s, e) => { if (ActiveSheet != null) { ActiveSheet.ActiveRowIndex = e.RowIndex; ActiveSheet.ActiveColumnIndex = e.ColumnIndex; } EnterCell?.Invoke(this, new EnterCellEventArgs(View, e.RowIndex, e.ColumnIndex)); };
            grid.ColumnWidthChanged += (s, e) => { if (ActiveSheet != null) ActiveSheet.Columns[e.Column.Index].Width = e.Column.Width; ColumnWidthChanged?.Invoke(this, new ColumnWidthChangedEventArgs(View, new System.Collections.ArrayList { new ColumnWidthChangeExtents(e.Column.Index) })); };
            grid.Scroll += (s, e) => { if (grid.FirstDisplayedScrollingRowIndex != lastTop) { lastTop = grid.FirstDisplayedScrollingRowIndex; TopChange?.Invoke(this, new TopChangeEventArgs(lastTop)); } };
            grid.SelectionChanged += (s, e) =>
            {
                if (ActiveSheet == null || grid.SelectedCells.Count == 0) return;
                var cells = grid.SelectedCells.Cast<DataGridViewCell>().ToList();
                int r = cells.Min(c => c.RowIndex), c0 = cells.Min(c => c.ColumnIndex);
                SelectionChanged?.Invoke(this, new SelectionChangedEventArgs(View, new CellRange(r, c0, cells.Max(c => c.RowIndex) - r + 1, cells.Max(c => c.ColumnIndex) - c0 + 1)));
            };
            grid.CellToolTipTextNeeded += (s, e) =>
            {
                if (TextTipPolicy == TextTipPolicy.Disabled || e.RowIndex < 0 || e.ColumnIndex < 0) return;
                var args = new TextTipFetchEventArgs(View, e.RowIndex, e.ColumnIndex);
                TextTipFetch?.Invoke(this, args);
                if (args.ShowTip) e.ToolTipText = args.TipText;
            };
            grid.MouseDown += (s, e) => OnMouseDown(e);
            grid.MouseUp += (s, e) => OnMouseUp(e);
            grid.MouseMove += (s, e) => OnMouseMove(e);
            grid.KeyDown += (s, e) => OnKeyDown(e);
            grid.KeyUp += (s, e) => OnKeyUp(e);
            grid.DragDrop += (s, e) => OnDragDrop(e);
            grid.DragOver += (s, e) => OnDragOver(e);
            grid.Enter += (s, e) => OnEnter(e);
            grid.Leave += (s, e) => OnLeave(e);
            grid.GotFocus += (s, e) => OnGotFocus(e);
        }

        private void EditorTextChanged(object sender, EventArgs e)
        {
            var cur = grid.CurrentCellAddress;
            EditChange?.Invoke(this, new EditorNotifyEventArgs(View, EditingControl, cur.Y, cur.X));
            if (sender is ComboBox) ComboSelChange?.Invoke(this, new EditorNotifyEventArgs(View, EditingControl, cur.Y, cur.X));
        }

        private CellClickEventArgs Click(DataGridViewCellEventArgs e, MouseButtons button)
        {
            var rect = e.RowIndex >= 0 && e.ColumnIndex >= 0 ? grid.GetCellDisplayRectangle(e.ColumnIndex, e.RowIndex, false) : Rectangle.Empty;
            return new CellClickEventArgs(View, e.RowIndex, e.ColumnIndex, rect.X, rect.Y, button, e.RowIndex < 0, e.ColumnIndex < 0);
        }

        private SpreadView View => new SpreadView(this);
        public SheetViewCollection Sheets { get; }
        public SheetView ActiveSheet => Sheets.Count > 0 ? Sheets[0] : null;
        public Control EditingControl => grid.EditingControl;
        public SelectionBlockOptions SelectionBlockOptions { get; set; } = SelectionBlockOptions.Cells;
        public ScrollBarPolicy HorizontalScrollBarPolicy { get => hPolicy; set { hPolicy = value; UpdateScrollBars(); } }
        public ScrollBarPolicy VerticalScrollBarPolicy { get => vPolicy; set { vPolicy = value; UpdateScrollBars(); } }
        private ScrollBarPolicy hPolicy, vPolicy;
        public System.Windows.Forms.BorderStyle BorderStyle { get => grid.BorderStyle; set => grid.BorderStyle = value; }
        public bool EditModePermanent { get; set; }
        public bool EditModeReplace { get; set; }
        public TextTipPolicy TextTipPolicy { get; set; }
        public ISelectionRenderer SelectionRenderer { get; set; }

        private void UpdateScrollBars()
        {
            bool h = hPolicy != ScrollBarPolicy.Never, v = vPolicy != ScrollBarPolicy.Never;
            grid.ScrollBars = h && v ? ScrollBars.Both : h ? ScrollBars.Horizontal : v ? ScrollBars.Vertical : ScrollBars.None;
        }

        public event EditorNotifyEventHandler ButtonClicked;
        public event CellClickEventHandler CellClick;
        public event CellClickEventHandler CellDoubleClick;
        public event TopChangeEventHandler TopChange;
        public event EditorNotifyEventHandler ComboSelChange;
        public event EditorNotifyEventHandler ComboCloseUp;
        public event SelectionChangedEventHandler SelectionChanged;
        public event EditorNotifyEventHandler EditChange;
        public event SubEditorOpeningEventHandler SubEditorOpening;
        public event LeaveCellEventHandler LeaveCell;
        public event ColumnWidthChangedEventHandler ColumnWidthChanged;
        public event EventHandler EditModeOn;
        public event EnterCellEventHandler EnterCell;
        public event TextTipFetchEventHandler TextTipFetch;

        internal void Reload()
        {
            var sheet = ActiveSheet;
            if (sheet == null) return;
            grid.ReadOnly = sheet.OperationMode == OperationMode.ReadOnly;
            grid.ColumnHeadersVisible = sheet.ColumnHeaderVisible;
            if (grid.ColumnCount != sheet.ColumnCount)
            {
                grid.Columns.Clear();
                for (int c = 0; c < sheet.ColumnCount; c++) grid.Columns.Add("C" + c, sheet.Columns[c].Label ?? ((char)('A' + c % 26)).ToString());
            }
            if (grid.RowCount != sheet.RowCount) grid.RowCount = sheet.RowCount;
            grid.Invalidate();
        }

        internal void StopCellEditing() => grid.EndEdit();
        internal Rectangle CellRectangle(int row, int column) => row >= 0 && column >= 0 && row < grid.RowCount && column < grid.ColumnCount ? grid.GetCellDisplayRectangle(column, row, false) : Rectangle.Empty;

        /// <summary>Sets the cursor shown over cells; only the normal cell cursor is shown by this grid.</summary>
        public void SetCursor(CursorType type, Cursor cursor) { if (type == CursorType.Normal) grid.Cursor = cursor; }
        private int GetViewportTopRow(int viewport) => Math.Max(0, grid.FirstDisplayedScrollingRowIndex);
        public int GetViewportBottomRow(int viewport) => GetViewportTopRow(viewport) + Math.Max(0, grid.DisplayedRowCount(false) - 1);
        private int GetViewportLeftColumn(int viewport) => Math.Max(0, grid.FirstDisplayedScrollingColumnIndex);
        public int GetViewportRightColumn(int viewport) => GetViewportLeftColumn(viewport) + Math.Max(0, grid.DisplayedColumnCount(false) - 1);
        public void SetViewportTopRow(int viewport, int row) { if (row >= 0 && row < grid.RowCount) grid.FirstDisplayedScrollingRowIndex = row; }

        public void ShowCell(int rowViewport, int columnViewport, int row, int column, VerticalPosition v, HorizontalPosition h)
        {
            if (row >= 0 && row < grid.RowCount) grid.FirstDisplayedScrollingRowIndex = Math.Max(0, row - grid.DisplayedRowCount(false) / 2);
            if (column >= 0 && column < grid.ColumnCount) grid.FirstDisplayedScrollingColumnIndex = column;
        }

        public CellRange GetCellFromPixel(int rowViewport, int columnViewport, int x, int y)
        {
            var hit = grid.HitTest(x, y);
            return new CellRange(hit.RowIndex, hit.ColumnIndex, 1, 1);
        }

        public SpreadView GetRootWorkbook() => View;

        /// <summary>
        /// Writes the active sheet's used cells as a workbook of one worksheet: an .xlsx package when
        /// UseOOXMLFormat is set, else SpreadsheetML 2003 XML. Numbers go as numbers, other cells as their texts.
        /// </summary>
        public bool SaveExcel(Stream stream, FarPoint.Excel.ExcelSaveFlags flags)
        {
            var sheet = ActiveSheet;
            var cells = new List<Tuple<int, int, object>>();
            if (sheet != null)
            {
                int lastCol = sheet.LastUsedColumn;
                for (int r = 0; r <= sheet.LastUsedRow; r++)
                    for (int c = 0; c <= lastCol; c++)
                    {
                        var v = sheet.GetValue(r, c);
                        bool number = v is double || v is int || v is decimal || v is float || v is long || v is short;
                        cells.Add(Tuple.Create(r, c, number ? v : (object)sheet.GetText(r, c)));
                    }
            }
            if ((flags & FarPoint.Excel.ExcelSaveFlags.UseOOXMLFormat) != 0) WriteXlsx(stream, cells);
            else WriteSpreadsheetMl(stream, cells);
            return true;
        }

        private static string Num(object v) => Convert.ToString(v, CultureInfo.InvariantCulture);

        private static void WriteSpreadsheetMl(Stream stream, List<Tuple<int, int, object>> cells)
        {
            var sb = new StringBuilder("<?xml version=\"1.0\"?><Workbook xmlns=\"urn:schemas-microsoft-com:office:spreadsheet\" xmlns:ss=\"urn:schemas-microsoft-com:office:spreadsheet\"><Worksheet ss:Name=\"Sheet1\"><Table>");
            foreach (var row in cells.GroupBy(c => c.Item1))
            {
                sb.Append("<Row ss:Index=\"").Append(row.Key + 1).Append("\">");
                foreach (var c in row)
                    sb.Append("<Cell><Data ss:Type=\"").Append(c.Item3 is string ? "String" : "Number").Append("\">").Append(WebUtility.HtmlEncode(c.Item3 is string t ? t : Num(c.Item3))).Append("</Data></Cell>");
                sb.Append("</Row>");
            }
            var bytes = Encoding.UTF8.GetBytes(sb.Append("</Table></Worksheet></Workbook>").ToString());
            stream.Write(bytes, 0, bytes.Length);
        }

        private static void WriteXlsx(Stream stream, List<Tuple<int, int, object>> cells)
        {
            const string head = "<?xml version=\"1.0\" encoding=\"UTF-8\" standalone=\"yes\"?>";
            using (var zip = new System.IO.Compression.ZipArchive(stream, System.IO.Compression.ZipArchiveMode.Create, true))
            {
                void Part(string name, string xml) { using (var w = new StreamWriter(zip.CreateEntry(name).Open(), new UTF8Encoding(false))) w.Write(xml); }
                Part("[Content_Types].xml", head + "<Types xmlns=\"http://schemas.openxmlformats.org/package/2006/content-types\"><Default Extension=\"rels\" ContentType=\"application/vnd.openxmlformats-package.relationships+xml\"/><Default Extension=\"xml\" ContentType=\"application/xml\"/><Override PartName=\"/xl/workbook.xml\" ContentType=\"application/vnd.openxmlformats-officedocument.spreadsheetml.sheet.main+xml\"/><Override PartName=\"/xl/worksheets/sheet1.xml\" ContentType=\"application/vnd.openxmlformats-officedocument.spreadsheetml.worksheet+xml\"/></Types>");
                Part("_rels/.rels", head + "<Relationships xmlns=\"http://schemas.openxmlformats.org/package/2006/relationships\"><Relationship Id=\"rId1\" Type=\"http://schemas.openxmlformats.org/officeDocument/2006/relationships/officeDocument\" Target=\"xl/workbook.xml\"/></Relationships>");
                Part("xl/workbook.xml", head + "<workbook xmlns=\"http://schemas.openxmlformats.org/spreadsheetml/2006/main\" xmlns:r=\"http://schemas.openxmlformats.org/officeDocument/2006/relationships\"><sheets><sheet name=\"Sheet1\" sheetId=\"1\" r:id=\"rId1\"/></sheets></workbook>");
                Part("xl/_rels/workbook.xml.rels", head + "<Relationships xmlns=\"http://schemas.openxmlformats.org/package/2006/relationships\"><Relationship Id=\"rId1\" Type=\"http://schemas.openxmlformats.org/officeDocument/2006/relationships/worksheet\" Target=\"worksheets/sheet1.xml\"/></Relationships>");
                var sb = new StringBuilder(head + "<worksheet xmlns=\"http://schemas.openxmlformats.org/spreadsheetml/2006/main\"><sheetData>");
                foreach (var row in cells.GroupBy(c => c.Item1))
                {
                    sb.Append("<row r=\"").Append(row.Key + 1).Append("\">");
                    foreach (var c in row)
                    {
                        string col = "";
                        for (int n = c.Item2 + 1; n > 0; n = (n - 1) / 26) col = (char)('A' + (n - 1) % 26) + col;
                        sb.Append("<c r=\"").Append(col).Append(row.Key + 1).Append('"');
                        if (c.Item3 is string t) sb.Append(" t=\"inlineStr\"><is><t xml:space=\"preserve\">").Append(WebUtility.HtmlEncode(t)).Append("</t></is></c>");
                        else sb.Append("><v>").Append(Num(c.Item3)).Append("</v></c>");
                    }
                    sb.Append("</row>");
                }
                Part("xl/worksheets/sheet1.xml", sb.Append("</sheetData></worksheet>").ToString());
            }
        }

        public void BeginInit() { }
        public void EndInit() => Reload();
    }
}
