// Stands in for Infragistics UltraWinGrid's controls: UltraGrid on a DataGridView (with row
// filtering allowed, a header click lists the column's values to filter by), UltraCombo on a text
// box with a drop-down DataGridView, their events, and the grid UI element types.
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Data;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;

namespace Infragistics.Win.UltraWinGrid
{
    public class InitializeRowEventArgs : EventArgs
    {
        public InitializeRowEventArgs(UltraGridRow row) { Row = row; }
        public UltraGridRow Row { get; }
    }
    public delegate void InitializeRowEventHandler(object sender, InitializeRowEventArgs e);

    public class InitializeLayoutEventArgs : EventArgs
    {
        public InitializeLayoutEventArgs(UltraGridLayout layout) { Layout = layout; }
        public UltraGridLayout Layout { get; }
    }
    public delegate void InitializeLayoutEventHandler(object sender, InitializeLayoutEventArgs e);

    public class RowSelectedEventArgs : EventArgs
    {
        public RowSelectedEventArgs(UltraGridRow row) { Row = row; }
        public UltraGridRow Row { get; }
    }
    public delegate void RowSelectedEventHandler(object sender, RowSelectedEventArgs e);

    public class CellEventArgs : EventArgs
    {
        public CellEventArgs(UltraGridCell cell) { Cell = cell; }
        public UltraGridCell Cell { get; }
    }
    public delegate void CellEventHandler(object sender, CellEventArgs e);

    public class DoubleClickCellEventArgs : EventArgs
    {
        public DoubleClickCellEventArgs(UltraGridCell cell) { Cell = cell; }
        public UltraGridCell Cell { get; }
    }
    public delegate void DoubleClickCellEventHandler(object sender, DoubleClickCellEventArgs e);

    public class AfterSelectChangeEventArgs : EventArgs
    {
        public AfterSelectChangeEventArgs(Type type) { Type = type; }
        public Type Type { get; }
    }
    public delegate void AfterSelectChangeEventHandler(object sender, AfterSelectChangeEventArgs e);

    public class AfterRowFilterChangedEventArgs : EventArgs
    {
        public AfterRowFilterChangedEventArgs(UltraGridColumn column, ColumnFilter filter) { Column = column; NewColumnFilter = filter; }
        public UltraGridColumn Column { get; }
        public ColumnFilter NewColumnFilter { get; }
    }
    public delegate void AfterRowFilterChangedEventHandler(object sender, AfterRowFilterChangedEventArgs e);

    public class HeaderBase
    {
        public string Caption { get; set; }
    }

    public class UltraGridUIElement : ControlUIElementBase
    {
        public UltraGridUIElement(Control control) : base(control) { }
    }

    public class HeaderUIElement : UIElement
    {
        public HeaderUIElement(UIElement parent) : base(parent) { }
        public HeaderBase Header => PrimaryContext as HeaderBase;
    }

    public class DropDownManager
    {
        /// <summary>Top-level window a drop-down list is shown in.</summary>
        public class DropDownForm : Form
        {
            public DropDownForm() { FormBorderStyle = FormBorderStyle.None; ShowInTaskbar = false; StartPosition = FormStartPosition.Manual; TopMost = true; }
        }
    }

    public class GridEventManager : EventManagerBase { }

    /// <summary>Common part of the grid and the combo: binding, layout, rows and selection.</summary>
    public abstract class UltraGridBase : Control, ISupportInitialize
    {
        private object dataSource;
        private string dataMember = "";
        private UltraGridRow activeRow;
        private UltraGridCell activeCell;
        private DataSet watchedSet;
        private bool initializing;

        protected UltraGridBase() { DisplayLayout = new UltraGridLayout(this); }

        public UltraGridLayout DisplayLayout { get; }
        public RowsCollection Rows => DisplayLayout.Rows;
        public Selected Selected { get; } = new Selected();
        public GridEventManager EventManager { get; } = new GridEventManager();
        public IUIElementCreationFilter CreationFilter { get; set; }
        public IUIElementDrawFilter DrawFilter { get; set; }
        public DefaultableBoolean UseOsThemes { get; set; }
        public bool UseAppStyling { get; set; }
        public UIElementBorderStyle BorderStyle { get; set; }

        public object DataSource { get => dataSource; set { dataSource = value; if (!initializing) DataBind(); } }
        public string DataMember { get => dataMember; set { dataMember = value ?? ""; if (!initializing) DataBind(); } }

        public void SetDataBinding(object source, string member) { dataSource = source; dataMember = member ?? ""; DataBind(); }

        public void DataBind()
        {
            if (watchedSet != null) watchedSet.Relations.CollectionChanged -= RelationsChanged;
            watchedSet = dataSource as DataSet;
            if (watchedSet != null) watchedSet.Relations.CollectionChanged += RelationsChanged;
            if (dataSource is BindingSource bs) { bs.ListChanged -= SourceChanged; bs.ListChanged += SourceChanged; }
            activeRow = null; activeCell = null;
            Selected.Rows.Clear();
            DisplayLayout.Bind(dataSource, dataMember);
            if (EventsOn) InitializeLayout?.Invoke(this, new InitializeLayoutEventArgs(DisplayLayout));
            RefreshView();
        }

        private void SourceChanged(object sender, ListChangedEventArgs e) { if (e.ListChangedType == ListChangedType.Reset) RefreshView(); }
        private void RelationsChanged(object sender, CollectionChangeEventArgs e) => DataBind();

        public void BeginInit() => initializing = true;
        public void EndInit() { initializing = false; if (dataSource != null) DataBind(); }

        protected bool EventsOn => EventManager.AllEventsEnabled;

        public UltraGridRow ActiveRow
        {
            get => activeRow;
            set
            {
                if (activeRow == value) return;
                activeRow = value;
                if (EventsOn) AfterRowActivate?.Invoke(this, EventArgs.Empty);
                OnActiveRowChanged();
            }
        }

        public UltraGridCell ActiveCell
        {
            get => activeCell;
            set
            {
                activeCell = value;
                if (value != null) ActiveRow = value.Row;
                if (EventsOn) AfterCellActivate?.Invoke(this, EventArgs.Empty);
            }
        }

        public RowScrollRegion ActiveRowScrollRegion => new RowScrollRegion(DisplayLayout);

        public event InitializeRowEventHandler InitializeRow;
        public event InitializeLayoutEventHandler InitializeLayout;
        public event EventHandler AfterRowActivate;
        public event EventHandler AfterCellActivate;
        public event AfterSelectChangeEventHandler AfterSelectChange;
        public event CellEventHandler CellChange;
        public event CellEventHandler ClickCellButton;
        public event DoubleClickCellEventHandler DoubleClickCell;
        public event AfterRowFilterChangedEventHandler AfterRowFilterChanged;
        public event UIElementEventHandler MouseEnterElement;
        public event UIElementEventHandler MouseLeaveElement;

        internal void OnInitializeRow(UltraGridRow row) { if (EventsOn) InitializeRow?.Invoke(this, new InitializeRowEventArgs(row)); }
        internal virtual void OnRowSelection(UltraGridRow row, bool selected) { }
        internal void OnSelectChange() { if (EventsOn) AfterSelectChange?.Invoke(this, new AfterSelectChangeEventArgs(typeof(UltraGridRow))); }
        internal void OnFilterChanged(ColumnFilter f)
        {
            if (EventsOn) AfterRowFilterChanged?.Invoke(this, new AfterRowFilterChangedEventArgs(f.Column, f));
            RefreshView();
        }
        internal void OnCellChange(UltraGridCell cell) { if (EventsOn) CellChange?.Invoke(this, new CellEventArgs(cell)); }
        internal void OnDoubleClickCell(UltraGridCell cell) { if (EventsOn) DoubleClickCell?.Invoke(this, new DoubleClickCellEventArgs(cell)); }
        protected void OnElement(bool enter, UIElement element)
        {
            if (!EventsOn) return;
            (enter ? MouseEnterElement : MouseLeaveElement)?.Invoke(this, new UIElementEventArgs(element));
        }

        protected virtual void OnActiveRowChanged() { }

        /// <summary>Shows the rows as they now stand.</summary>
        internal abstract void RefreshView();

        public override void Refresh() { RefreshView(); base.Refresh(); }

        public void PerformAction(UltraGridAction action)
        {
            var rows = Selected.Rows.Count > 0 ? Selected.Rows.Cast<UltraGridRow>() : activeRow != null ? new[] { activeRow } : new UltraGridRow[0];
            var text = string.Join(Environment.NewLine, rows.Select(r => string.Join("\t", r.Band.Columns.Where(c => !c.HiddenResolved).Select(c => r.Cells[c].Text))));
            if (text.Length > 0) Clipboard.SetText(text);
        }

    }

    /// <summary>
    /// Shows a grid's visible columns and rows in a virtual-mode DataGridView, child rows under
    /// their parents, and hands edits of the shown cells back to the rows.
    /// </summary>
    internal sealed class RowsView
    {
        private readonly UltraGridBase grid;
        private readonly List<UltraGridRow> rows = new List<UltraGridRow>();
        private readonly List<int> indents = new List<int>();
        private List<UltraGridColumn> cols = new List<UltraGridColumn>();

        internal RowsView(UltraGridBase grid, DataGridView view)
        {
            this.grid = grid;
            View = view;
            view.VirtualMode = true;
            view.CellValueNeeded += (s, e) =>
            {
                var r = RowOf(e.RowIndex);
                if (r == null || e.ColumnIndex < 0 || !r.Band.Columns.Exists(cols[e.ColumnIndex].Key)) return;
                var cell = r.Cells[cols[e.ColumnIndex].Key];
                e.Value = cols[e.ColumnIndex].DataType == typeof(bool) ? cell.Value : new string(' ', indents[e.RowIndex]) + cell.Text;
            };
            view.CellValuePushed += (s, e) =>
            {
                var r = RowOf(e.RowIndex);
                if (r == null || !r.Band.Columns.Exists(cols[e.ColumnIndex].Key)) return;
                var cell = r.Cells[cols[e.ColumnIndex].Key];
                cell.Value = e.Value;
                grid.OnCellChange(cell);
            };
            view.CellFormatting += (s, e) =>
            {
                var r = RowOf(e.RowIndex);
                if (r == null) return;
                if (r.Appearance.BackColor != Color.Empty) e.CellStyle.BackColor = r.Appearance.BackColor;
                if (r.Appearance.ForeColor != Color.Empty) e.CellStyle.ForeColor = r.Appearance.ForeColor;
            };
            view.CurrentCellDirtyStateChanged += (s, e) => { if (view.IsCurrentCellDirty) view.CommitEdit(DataGridViewDataErrorContexts.Commit); };
        }

        internal DataGridView View { get; }
        internal int Count => rows.Count;

        internal UltraGridRow RowOf(int index) => index >= 0 && index < rows.Count ? rows[index] : null;
        internal UltraGridCell CellOf(int row, int column) => column >= 0 && RowOf(row) is UltraGridRow r && r.Band.Columns.Exists(cols[column].Key) ? r.Cells[cols[column].Key] : null;
        internal int IndexOf(UltraGridRow row) => row == null ? -1 : rows.IndexOf(row);
        internal UltraGridColumn ColumnOf(int index) => index >= 0 && index < cols.Count ? cols[index] : null;

        internal void Fill(bool showHeaders)
        {
            var view = View;
            var layout = grid.DisplayLayout;
            view.RowCount = 0;
            view.Columns.Clear();
            rows.Clear();
            indents.Clear();
            var band = layout.Bands[0];
            view.ColumnHeadersVisible = showHeaders && band.ColHeadersVisible;
            cols = band.Columns.Where(c => !c.HiddenResolved).OrderBy(c => c.Header.VisiblePosition).ToList();
            foreach (var c in cols)
            {
                var dc = c.DataType == typeof(bool) ? (DataGridViewColumn)new DataGridViewCheckBoxColumn() : new DataGridViewTextBoxColumn();
                dc.Name = c.Key; dc.HeaderText = c.Header.Caption; dc.Width = Math.Max(c.Width, 5);
                dc.ReadOnly = c.CellActivation != Activation.AllowEdit || layout.Override.AllowUpdate == DefaultableBoolean.False;
                if (c.Header.Appearance != null && c.Header.Appearance.BackColor.A == 255) { view.EnableHeadersVisualStyles = false; dc.HeaderCell.Style.BackColor = c.Header.Appearance.BackColor; }
                view.Columns.Add(dc);
            }
            if (cols.Count > 0 && layout.AutoFitStyle == AutoFitStyle.ResizeAllColumns)
                foreach (DataGridViewColumn dc in view.Columns) { dc.FillWeight = Math.Max(1, cols[dc.Index].Width); dc.AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill; }
            else if (cols.Count > 0 && layout.AutoFitStyle != AutoFitStyle.None) view.Columns[cols.Count - 1].AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill;
            Add(grid.Rows, 0);
            view.RowCount = rows.Count;
            foreach (UltraGridRow r in grid.Selected.Rows) { int i = rows.IndexOf(r); if (i >= 0) view.Rows[i].Selected = true; }
            view.Invalidate();
        }

        private void Add(RowsCollection source, int indent)
        {
            foreach (UltraGridRow r in source)
            {
                if (r.HiddenResolved) continue;
                rows.Add(r);
                indents.Add(indent);
                if (r.ChildBands != null && r.Expanded) foreach (var cb in r.ChildBands) Add(cb.Rows, indent + Math.Max(1, cb.Band.Indentation / 4));
            }
        }
    }

    /// <summary>A grid shown in a DataGridView.</summary>
    public class UltraGrid : UltraGridBase
    {
        private readonly RowsView rowsView;
        private bool filling;

        public UltraGrid()
        {
            var view = new DataGridView
            {
                Dock = DockStyle.Fill, AllowUserToAddRows = false, AllowUserToDeleteRows = false, RowHeadersVisible = false,
                SelectionMode = DataGridViewSelectionMode.FullRowSelect, BackgroundColor = SystemColors.Window, BorderStyle = System.Windows.Forms.BorderStyle.None,
            };
            rowsView = new RowsView(this, view);
            Controls.Add(view);
            view.CellClick += (s, e) => { var r = rowsView.RowOf(e.RowIndex); if (r == null) return; if (e.ColumnIndex >= 0) ActiveCell = rowsView.CellOf(e.RowIndex, e.ColumnIndex); else ActiveRow = r; };
            view.CellDoubleClick += (s, e) => { var c = rowsView.CellOf(e.RowIndex, e.ColumnIndex); if (c != null) OnDoubleClickCell(c); };
            view.ColumnHeaderMouseClick += (s, e) => { if (e.Button == MouseButtons.Left) ShowFilterList(rowsView.ColumnOf(e.ColumnIndex)); };
            view.SelectionChanged += (s, e) =>
            {
                if (filling) return;
                var chosen = new HashSet<int>(view.SelectedRows.Cast<DataGridViewRow>().Select(r => r.Index));
                foreach (var r in Selected.Rows.ToList()) if (!chosen.Contains(rowsView.IndexOf(r))) r.Selected = false;
                foreach (var i in chosen) rowsView.RowOf(i).Selected = true;
            };
            view.CellMouseEnter += (s, e) => { var r = rowsView.RowOf(e.RowIndex); if (r != null) OnElement(true, new UIElement(null) { PrimaryContext = r }); };
            view.MouseDown += (s, e) => OnMouseDown(e);
            view.MouseUp += (s, e) => OnMouseUp(e);
            view.MouseMove += (s, e) => OnMouseMove(e);
            view.KeyDown += (s, e) => OnKeyDown(e);
            view.KeyUp += (s, e) => OnKeyUp(e);
            view.DoubleClick += (s, e) => OnDoubleClick(e);
            view.Click += (s, e) => OnClick(e);
        }

        public override ContextMenuStrip ContextMenuStrip { get => base.ContextMenuStrip; set { base.ContextMenuStrip = value; rowsView.View.ContextMenuStrip = value; } }

        /// <summary>
        /// With row filtering allowed, a header click lists (All) and the column's values; picking
        /// a value keeps only the rows holding it, (All) clears the column's filter.
        /// </summary>
        private void ShowFilterList(UltraGridColumn column)
        {
            if (column == null || DisplayLayout.Override.AllowRowFiltering != DefaultableBoolean.True) return;
            var filter = column.Band.ColumnFilters[column];
            filterMenu.Items.Clear();
            filterMenu.Items.Add("(All)", null, (s, e) => filter.FilterConditions.Clear());
            foreach (var value in column.Band.RootRows.Select(r => Convert.ToString(r.Cells[column].Value, System.Globalization.CultureInfo.CurrentCulture) ?? "").Distinct().OrderBy(v => v))
                filterMenu.Items.Add(value.Length > 80 ? value.Substring(0, 80) + "..." : value, null, (s, e) => { filter.FilterConditions.Clear(); filter.FilterConditions.Add(FilterComparisionOperator.Equals, value); });
            filterMenu.Show(rowsView.View, rowsView.View.PointToClient(Cursor.Position));
        }

        private readonly ContextMenuStrip filterMenu = new ContextMenuStrip();

        internal override void RefreshView()
        {
            filling = true;
            try
            {
                rowsView.Fill(true);
                ShowActiveRow();
            }
            finally { filling = false; }
        }

        protected override void OnActiveRowChanged() => ShowActiveRow();

        private void ShowActiveRow()
        {
            int i = rowsView.IndexOf(ActiveRow);
            var view = rowsView.View;
            if (i >= 0 && view.ColumnCount > 0 && (view.CurrentCell == null || view.CurrentCell.RowIndex != i))
            {
                bool was = filling;
                filling = true;
                try { view.CurrentCell = view.Rows[i].Cells[0]; } finally { filling = was; }
            }
        }

        public override bool Focused => base.Focused || rowsView.View.Focused;
    }

    /// <summary>A text box with a drop-down list of the bound rows.</summary>
    public class UltraCombo : UltraGridBase
    {
        private readonly TextBox textbox = new TextBox { BorderStyle = System.Windows.Forms.BorderStyle.None };
        private readonly Button button = new Button { Text = "▾", FlatStyle = FlatStyle.Flat, Dock = DockStyle.Right, Width = 17, TabStop = false };
        private readonly RowsView rowsView;
        private ToolStripDropDown dropDown;
        private UltraGridRow selectedRow;

        public UltraCombo()
        {
            textbox.Location = new Point(2, 3);
            textbox.Width = Width - button.Width - 4;
            textbox.Anchor = AnchorStyles.Left | AnchorStyles.Right | AnchorStyles.Top;
            Controls.Add(textbox);
            Controls.Add(button);
            button.Click += (s, e) => ToggleDropdown();
            textbox.TextChanged += (s, e) => base.Text = textbox.Text;
            textbox.KeyDown += (s, e) => OnKeyDown(e);
            textbox.KeyUp += (s, e) => OnKeyUp(e);
            textbox.KeyPress += (s, e) => OnKeyPress(e);
            rowsView = new RowsView(this, new DataGridView
            {
                AllowUserToAddRows = false, AllowUserToDeleteRows = false, RowHeadersVisible = false, ReadOnly = true, ColumnHeadersVisible = false,
                SelectionMode = DataGridViewSelectionMode.FullRowSelect, BackgroundColor = SystemColors.Window, MultiSelect = false,
            });
            rowsView.View.CellClick += (s, e) => { var r = rowsView.RowOf(e.RowIndex); if (r != null) { SelectedRow = r; CloseUp(); } };
        }

        protected override Size DefaultSize => new Size(100, 21);
        public Appearance Appearance { get; set; } = new Appearance();
        public Appearance ButtonAppearance { get; set; } = new Appearance();
        public CharacterCasing CharacterCasing { get => textbox.CharacterCasing; set => textbox.CharacterCasing = value; }
        public EmbeddableElementDisplayStyle DisplayStyle { get; set; }
        public EditAreaDisplayStyle EditAreaDisplayStyle { get; set; }
        public UltraComboStyle DropDownStyle { get; set; }
        public int DropDownWidth { get; set; }
        public int MaxDropDownItems { get; set; } = 8;
        public bool ReadOnly { get => textbox.ReadOnly; set => textbox.ReadOnly = value; }
        public int MaxLength { get => textbox.MaxLength; set => textbox.MaxLength = value; }
        public string DisplayMember { get; set; } = "";
        public TextBox Textbox => textbox;
        public bool IsDroppedDown => dropDown != null && dropDown.Visible;

        public override string Text { get => textbox.Text; set => textbox.Text = value ?? ""; }

        /// <summary>The row chosen; setting it shows its display text and raises RowSelected.</summary>
        public UltraGridRow SelectedRow
        {
            get => selectedRow;
            set
            {
                if (selectedRow == value) return;
                selectedRow = value;
                if (value != null) Text = CellText(value, DisplayMember);
                ActiveRow = value;
                if (EventsOn) RowSelected?.Invoke(this, new RowSelectedEventArgs(value));
            }
        }

        public int SelectedIndex => selectedRow?.Index ?? -1;

        /// <summary>The list holds one chosen row: selecting a row chooses it.</summary>
        internal override void OnRowSelection(UltraGridRow row, bool selected) { if (selected) SelectedRow = row; }

        /// <summary>The display member's cell of the selected row; setting picks the row holding it.</summary>
        public object Value
        {
            get => selectedRow == null ? null : CellValue(selectedRow, DisplayMember);
            set
            {
                SelectedRow = Rows.Cast<UltraGridRow>().FirstOrDefault(r => Equals(Convert.ToString(CellValue(r, DisplayMember)), Convert.ToString(value)));
            }
        }

        private static object CellValue(UltraGridRow row, string key) => string.IsNullOrEmpty(key) || !row.Band.Columns.Exists(key) ? row.Cells[0].Value : row.Cells[key].Value;
        private static string CellText(UltraGridRow row, string key) => string.IsNullOrEmpty(key) || !row.Band.Columns.Exists(key) ? row.Cells[0].Text : row.Cells[key].Text;

        public event CancelEventHandler BeforeDropDown;
        public event EventHandler AfterDropDown;
        public event EventHandler AfterCloseUp;
        public event RowSelectedEventHandler RowSelected;

        public void ToggleDropdown()
        {
            if (IsDroppedDown) { CloseUp(); return; }
            var cancel = new CancelEventArgs();
            if (EventsOn) BeforeDropDown?.Invoke(this, cancel);
            if (cancel.Cancel) return;
            if (dropDown == null)
            {
                dropDown = new ToolStripDropDown { Padding = Padding.Empty, AutoSize = false };
                dropDown.Items.Add(new ToolStripControlHost(rowsView.View) { Padding = Padding.Empty, Margin = Padding.Empty, AutoSize = false });
                dropDown.Closed += (s, e) => { if (EventsOn) AfterCloseUp?.Invoke(this, EventArgs.Empty); };
            }
            RefreshView();
            int rowHeight = rowsView.View.RowTemplate.Height;
            var size = new Size(DropDownWidth > 0 ? DropDownWidth : Width, rowHeight * Math.Max(1, Math.Min(MaxDropDownItems, rowsView.Count)) + 4);
            rowsView.View.Size = size;
            dropDown.Items[0].Size = size;
            dropDown.Size = size;
            dropDown.Show(this, new Point(0, Height));
            if (EventsOn) AfterDropDown?.Invoke(this, EventArgs.Empty);
        }

        private void CloseUp() { if (dropDown != null && dropDown.Visible) dropDown.Close(); }

        internal override void RefreshView()
        {
            rowsView.Fill(false);
            int i = rowsView.IndexOf(selectedRow);
            if (i >= 0) rowsView.View.Rows[i].Selected = true;
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing) { dropDown?.Dispose(); rowsView.View.Dispose(); }
            base.Dispose(disposing);
        }
    }
}
