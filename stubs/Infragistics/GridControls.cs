// Stands in for Infragistics UltraWinGrid's controls: UltraGrid on a DataGridView, UltraCombo on
// a text box with a drop-down DataGridView, their events, and the grid UI element types.
using System;
using System.Collections;
using System.ComponentModel;
using System.Data;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;

namespace Infragistics.Win.UltraWinGrid
{
    public class InitializeRowEventArgs : EventArgs
    {
        public InitializeRowEventArgs(UltraGridRow row, bool reInitialize) { Row = row; ReInitialize = reInitialize; }
        public UltraGridRow Row { get; }
        public bool ReInitialize { get; }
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
            if (Events(nameof(InitializeLayout))) InitializeLayout?.Invoke(this, new InitializeLayoutEventArgs(DisplayLayout));
            RefreshView();
        }

        private void SourceChanged(object sender, ListChangedEventArgs e) { if (e.ListChangedType == ListChangedType.Reset) RefreshView(); }
        private void RelationsChanged(object sender, CollectionChangeEventArgs e) => DataBind();

        public void BeginInit() => initializing = true;
        public void EndInit() { initializing = false; if (dataSource != null) DataBind(); }

        protected bool Events(string name) => EventManager.AllEventsEnabled;

        public UltraGridRow ActiveRow
        {
            get => activeRow;
            set
            {
                if (activeRow == value) return;
                activeRow = value;
                if (Events(nameof(AfterRowActivate))) AfterRowActivate?.Invoke(this, EventArgs.Empty);
                RefreshView();
            }
        }

        public UltraGridCell ActiveCell
        {
            get => activeCell;
            set
            {
                activeCell = value;
                if (value != null) ActiveRow = value.Row;
                if (Events(nameof(AfterCellActivate))) AfterCellActivate?.Invoke(this, EventArgs.Empty);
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

        internal void OnInitializeRow(UltraGridRow row) { if (Events(nameof(InitializeRow))) InitializeRow?.Invoke(this, new InitializeRowEventArgs(row, false)); }
        internal virtual void OnRowSelection(UltraGridRow row, bool selected) { }
        internal void OnSelectChange() { if (Events(nameof(AfterSelectChange))) AfterSelectChange?.Invoke(this, new AfterSelectChangeEventArgs(typeof(UltraGridRow))); }
        internal void OnFilterChanged(ColumnFilter f)
        {
            if (Events(nameof(AfterRowFilterChanged))) AfterRowFilterChanged?.Invoke(this, new AfterRowFilterChangedEventArgs(f.Column, f));
            RefreshView();
        }
        protected void OnCellChange(UltraGridCell cell) { if (Events(nameof(CellChange))) CellChange?.Invoke(this, new CellEventArgs(cell)); }
        protected void OnDoubleClickCell(UltraGridCell cell) { if (Events(nameof(DoubleClickCell))) DoubleClickCell?.Invoke(this, new DoubleClickCellEventArgs(cell)); }
        protected void OnElement(bool enter, UIElement element)
        {
            if (!Events("Element")) return;
            (enter ? MouseEnterElement : MouseLeaveElement)?.Invoke(this, new UIElementEventArgs(element));
        }

        /// <summary>Shows the rows as they now stand.</summary>
        public abstract void RefreshView();

        public override void Refresh() { RefreshView(); base.Refresh(); }

        public void PerformAction(UltraGridAction action)
        {
            if (action != UltraGridAction.Copy) return;
            var rows = Selected.Rows.Count > 0 ? Selected.Rows.Cast<UltraGridRow>() : activeRow != null ? new[] { activeRow } : new UltraGridRow[0];
            var text = string.Join(Environment.NewLine, rows.Select(r => string.Join("\t", r.Band.Columns.Where(c => !c.HiddenResolved).Select(c => r.Cells[c].Text))));
            if (text.Length > 0) Clipboard.SetText(text);
        }

        /// <summary>Fills a DataGridView with the visible columns and rows, children after parents.</summary>
        internal void FillView(DataGridView view, bool showHeaders)
        {
            view.SuspendLayout();
            view.Rows.Clear();
            view.Columns.Clear();
            view.ColumnHeadersVisible = showHeaders && DisplayLayout.Bands.Count > 0 && DisplayLayout.Bands[0].ColHeadersVisible;
            if (DisplayLayout.Bands.Count == 0) { view.ResumeLayout(); return; }
            var band = DisplayLayout.Bands[0];
            var cols = band.Columns.Where(c => !c.HiddenResolved).OrderBy(c => c.Header.VisiblePosition).ToList();
            foreach (var c in cols)
            {
                var dc = c.DataType == typeof(bool) ? (DataGridViewColumn)new DataGridViewCheckBoxColumn() : new DataGridViewTextBoxColumn();
                dc.Name = c.Key; dc.HeaderText = c.Header.Caption; dc.Width = Math.Max(c.Width, 5); dc.Tag = c;
                dc.ReadOnly = c.CellActivation != Activation.AllowEdit || DisplayLayout.Override.AllowUpdate == DefaultableBoolean.False;
                view.Columns.Add(dc);
            }
            if (cols.Count > 0 && DisplayLayout.AutoFitStyle != AutoFitStyle.None) view.Columns[cols.Count - 1].AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill;
            AddRows(view, Rows, cols, 0);
            view.ResumeLayout();
        }

        private void AddRows(DataGridView view, RowsCollection rows, System.Collections.Generic.List<UltraGridColumn> cols, int indent)
        {
            foreach (UltraGridRow r in rows)
            {
                if (r.HiddenResolved) continue;
                var values = cols.Select(c => r.Band.Columns.Exists(c.Key) ? r.Cells[c.Key].Value : null).Select((v, i) => cols[i].DataType == typeof(bool) ? v : (object)(new string(' ', indent) + (r.Band.Columns.Exists(cols[i].Key) ? r.Cells[cols[i].Key].Text : ""))).ToArray();
                int i2 = view.Rows.Add(values);
                view.Rows[i2].Tag = r;
                view.Rows[i2].Selected = r.Selected;
                if (r.Appearance.BackColor != Color.Empty) view.Rows[i2].DefaultCellStyle.BackColor = r.Appearance.BackColor;
                if (r.Appearance.ForeColor != Color.Empty) view.Rows[i2].DefaultCellStyle.ForeColor = r.Appearance.ForeColor;
                if (r.ChildBands != null && r.Expanded) foreach (var cb in r.ChildBands) AddRows(view, cb.Rows, cols, indent + Math.Max(1, cb.Band.Indentation / 4));
            }
        }

        internal UltraGridRow RowOf(DataGridView view, int index) => index >= 0 && index < view.Rows.Count ? view.Rows[index].Tag as UltraGridRow : null;
    }

    /// <summary>A grid shown in a DataGridView.</summary>
    public class UltraGrid : UltraGridBase
    {
        private readonly DataGridView view = new DataGridView
        {
            Dock = DockStyle.Fill, AllowUserToAddRows = false, AllowUserToDeleteRows = false, RowHeadersVisible = false,
            SelectionMode = DataGridViewSelectionMode.FullRowSelect, BackgroundColor = SystemColors.Window, BorderStyle = System.Windows.Forms.BorderStyle.None,
        };
        private bool filling;

        public UltraGrid()
        {
            Controls.Add(view);
            view.CellClick += (s, e) => { var r = RowOf(view, e.RowIndex); if (r == null) return; if (e.ColumnIndex >= 0) ActiveCell = r.Cells[((UltraGridColumn)view.Columns[e.ColumnIndex].Tag).Key]; else ActiveRow = r; };
            view.CellDoubleClick += (s, e) => { var r = RowOf(view, e.RowIndex); if (r != null && e.ColumnIndex >= 0) OnDoubleClickCell(r.Cells[((UltraGridColumn)view.Columns[e.ColumnIndex].Tag).Key]); };
            view.CurrentCellDirtyStateChanged += (s, e) => { if (view.IsCurrentCellDirty) view.CommitEdit(DataGridViewDataErrorContexts.Commit); };
            view.CellValueChanged += (s, e) =>
            {
                if (filling) return;
                var r = RowOf(view, e.RowIndex);
                if (r == null || e.ColumnIndex < 0) return;
                var cell = r.Cells[((UltraGridColumn)view.Columns[e.ColumnIndex].Tag).Key];
                cell.Value = view.Rows[e.RowIndex].Cells[e.ColumnIndex].Value;
                OnCellChange(cell);
            };
            view.SelectionChanged += (s, e) =>
            {
                if (filling) return;
                foreach (DataGridViewRow vr in view.Rows) if (vr.Tag is UltraGridRow r) r.Selected = vr.Selected;
            };
            foreach (var ev in new[] { "MouseDown", "MouseUp", "MouseMove", "KeyDown", "KeyUp", "DoubleClick", "Click" }) Forward(ev);
            view.CellMouseEnter += (s, e) => { var r = RowOf(view, e.RowIndex); if (r != null) OnElement(true, new UIElement(null) { PrimaryContext = r }); };
        }

        private void Forward(string name)
        {
            switch (name)
            {
                case "MouseDown": view.MouseDown += (s, e) => OnMouseDown(e); break;
                case "MouseUp": view.MouseUp += (s, e) => OnMouseUp(e); break;
                case "MouseMove": view.MouseMove += (s, e) => OnMouseMove(e); break;
                case "KeyDown": view.KeyDown += (s, e) => OnKeyDown(e); break;
                case "KeyUp": view.KeyUp += (s, e) => OnKeyUp(e); break;
                case "DoubleClick": view.DoubleClick += (s, e) => OnDoubleClick(e); break;
                case "Click": view.Click += (s, e) => OnClick(e); break;
            }
        }

        public override ContextMenuStrip ContextMenuStrip { get => base.ContextMenuStrip; set { base.ContextMenuStrip = value; view.ContextMenuStrip = value; } }
        public override string Text { get => base.Text; set => base.Text = value; }

        public override void RefreshView()
        {
            filling = true;
            try
            {
                FillView(view, true);
                if (ActiveRow != null)
                    foreach (DataGridViewRow vr in view.Rows)
                        if (vr.Tag == ActiveRow && vr.Cells.Count > 0) { view.CurrentCell = vr.Cells[0]; break; }
            }
            finally { filling = false; }
        }

        public override bool Focused => base.Focused || view.Focused;
    }

    /// <summary>A text box with a drop-down list of the bound rows.</summary>
    public class UltraCombo : UltraGridBase
    {
        private readonly TextBox textbox = new TextBox { BorderStyle = System.Windows.Forms.BorderStyle.None };
        private readonly Button button = new Button { Text = "▾", FlatStyle = FlatStyle.Flat, Dock = DockStyle.Right, Width = 17, TabStop = false };
        private readonly DataGridView list = new DataGridView
        {
            AllowUserToAddRows = false, AllowUserToDeleteRows = false, RowHeadersVisible = false, ReadOnly = true, ColumnHeadersVisible = false,
            SelectionMode = DataGridViewSelectionMode.FullRowSelect, BackgroundColor = SystemColors.Window, MultiSelect = false,
        };
        private ToolStripDropDown dropDown;
        private UltraGridRow selectedRow;

        public UltraCombo()
        {
            Height = 21;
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
            list.CellClick += (s, e) => { var r = RowOf(list, e.RowIndex); if (r != null) { SelectedRow = r; CloseUp(); } };
        }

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
        public string ValueMember { get; set; } = "";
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
                if (Events(nameof(RowSelected))) RowSelected?.Invoke(this, new RowSelectedEventArgs(value));
            }
        }

        public int SelectedIndex => selectedRow?.Index ?? -1;

        /// <summary>The list holds one chosen row: selecting a row chooses it.</summary>
        internal override void OnRowSelection(UltraGridRow row, bool selected) { if (selected) SelectedRow = row; }

        /// <summary>The value member's cell of the selected row; setting picks the row holding it.</summary>
        public object Value
        {
            get => selectedRow == null ? null : CellValue(selectedRow, string.IsNullOrEmpty(ValueMember) ? DisplayMember : ValueMember);
            set
            {
                var key = string.IsNullOrEmpty(ValueMember) ? DisplayMember : ValueMember;
                SelectedRow = Rows.Cast<UltraGridRow>().FirstOrDefault(r => Equals(Convert.ToString(CellValue(r, key)), Convert.ToString(value)));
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
            if (Events(nameof(BeforeDropDown))) BeforeDropDown?.Invoke(this, cancel);
            if (cancel.Cancel) return;
            if (dropDown == null)
            {
                dropDown = new ToolStripDropDown { Padding = Padding.Empty, AutoSize = false };
                dropDown.Items.Add(new ToolStripControlHost(list) { Padding = Padding.Empty, Margin = Padding.Empty, AutoSize = false });
                dropDown.Closed += (s, e) => { if (Events(nameof(AfterCloseUp))) AfterCloseUp?.Invoke(this, EventArgs.Empty); };
            }
            RefreshView();
            int rowHeight = list.RowTemplate.Height;
            var size = new Size(DropDownWidth > 0 ? DropDownWidth : Width, rowHeight * Math.Max(1, Math.Min(MaxDropDownItems, list.Rows.Count)) + 4);
            list.Size = size;
            dropDown.Items[0].Size = size;
            dropDown.Size = size;
            dropDown.Show(this, new Point(0, Height));
            if (Events(nameof(AfterDropDown))) AfterDropDown?.Invoke(this, EventArgs.Empty);
        }

        private void CloseUp() { if (dropDown != null && dropDown.Visible) dropDown.Close(); }

        public override void RefreshView()
        {
            FillView(list, false);
            foreach (DataGridViewRow vr in list.Rows) vr.Selected = vr.Tag == selectedRow;
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing) { dropDown?.Dispose(); list.Dispose(); }
            base.Dispose(disposing);
        }
    }
}
