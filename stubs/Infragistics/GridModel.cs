// Stands in for Infragistics UltraWinGrid's data model (layout, bands, columns, rows, cells,
// column filters, layout save and load): rows are read from the bound list (DataTable, DataSet
// with relations, BindingSource or a plain list) through its property descriptors.
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Data;
using System.Drawing;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using System.Xml.Linq;

namespace Infragistics.Win.UltraWinGrid
{
    public enum AutoFitStyle { None, ResizeAllColumns, ExtendLastColumn }
    public enum CellClickAction { EditAndSelectText, RowSelect, CellSelect }
    public enum HeaderClickAction { SortSingle }
    public enum ScrollBounds { ScrollToFill }
    public enum ScrollStyle { Immediate }
    public enum ViewStyleBand { Vertical, OutlookGroupBy }
    public enum ViewStyle { MultiBand }
    public enum RowConnectorStyle { None }
    public enum Scrollbars { None, Vertical }
    public enum SelectType { None, Single, Extended }
    public enum TabNavigation { NextCell }
    public enum SpecialRowSeparator { FixedRows }
    public enum FixedRowSortOrder { NotSorted }
    public enum Activation { AllowEdit, ActivateOnly, NoEdit, Disabled }
    public enum GridRowType { DataRow }
    public enum ChildRow { First, Last }
    public enum SortIndicator { None, Ascending, Descending }
    public enum TipStyle { Show }
    public enum AllowColSizing { Synchronized }
    public enum AllowMultiCellOperation { Copy }
    public enum FilterClearButtonLocation { RowAndCell }
    public enum FilterOperandStyle { DropDownList }
    public enum FilterOperatorDefaultValue { Equals, Contains }
    public enum FilterOperatorDropDownItems { Equals }
    public enum FilterComparisonType { CaseInsensitive, CaseSensitive }
    public enum SortComparisonType { CaseSensitive }
    public enum FilterComparisionOperator { Equals }
    public enum ColumnAutoSizeMode { None }
    public enum PerformAutoSizeType { None, VisibleRows }
    public enum UltraComboStyle { DropDown }
    public enum EditAreaDisplayStyle { TextOnly }
    public enum UltraGridAction { Copy }
    public enum SiblingRow { Next, Previous }
    public enum ShowExpansionIndicator { Never }

    /// <summary>Columns the band's rows are ordered by.</summary>
    public class SortedColumnsCollection : List<UltraGridColumn>
    {
        public void Add(UltraGridColumn column, bool descending) { column.SortIndicator = descending ? SortIndicator.Descending : SortIndicator.Ascending; if (!Contains(column)) Add(column); }
        public new void Clear() { foreach (var c in this.ToList()) c.SortIndicator = SortIndicator.None; base.Clear(); }
    }

    public class UltraGridOverride
    {
        public Appearance ActiveCellAppearance { get; set; } = new Appearance();
        public Appearance ActiveRowAppearance { get; set; } = new Appearance();
        public Appearance CardAreaAppearance { get; set; } = new Appearance();
        public Appearance CellAppearance { get; set; } = new Appearance();
        public Appearance GroupByRowAppearance { get; set; } = new Appearance();
        public Appearance HeaderAppearance { get; set; } = new Appearance();
        public Appearance HotTrackCellAppearance { get; set; } = new Appearance();
        public Appearance HotTrackRowAppearance { get; set; } = new Appearance();
        public Appearance RowAppearance { get; set; } = new Appearance();
        public Appearance RowAlternateAppearance { get; set; } = new Appearance();
        public Appearance SelectedRowAppearance { get; set; } = new Appearance();
        public Appearance TemplateAddRowAppearance { get; set; } = new Appearance();
        public DefaultableBoolean AllowGroupBy { get; set; }
        public DefaultableBoolean AllowRowFiltering { get; set; }
        public DefaultableBoolean AllowUpdate { get; set; }
        public AllowColSizing AllowColSizing { get; set; }
        public AllowMultiCellOperation AllowMultiCellOperations { get; set; }
        public UIElementBorderStyle BorderStyleCell { get; set; }
        public UIElementBorderStyle BorderStyleRow { get; set; }
        public CellClickAction CellClickAction { get; set; }
        public int CellPadding { get; set; }
        public DefaultableBoolean GroupByColumnsHidden { get; set; }
        public HeaderClickAction HeaderClickAction { get; set; }
        public HeaderStyle HeaderStyle { get; set; }
        public DefaultableBoolean RowSelectors { get; set; }
        public SelectType SelectTypeRow { get; set; }
        public SelectType SelectTypeCell { get; set; }
        public SpecialRowSeparator SpecialRowSeparator { get; set; }
        public FixedRowSortOrder FixedRowSortOrder { get; set; }
        public TipStyle TipStyleCell { get; set; }
        public FilterClearButtonLocation FilterClearButtonLocation { get; set; }
        public FilterOperandStyle FilterOperandStyle { get; set; }
        public FilterOperatorDefaultValue FilterOperatorDefaultValue { get; set; }
    }

    public class GroupByBox
    {
        public Appearance Appearance { get; set; } = new Appearance();
        public Appearance BandLabelAppearance { get; set; } = new Appearance();
        public Appearance PromptAppearance { get; set; } = new Appearance();
        public UIElementBorderStyle BorderStyle { get; set; }
        public bool Hidden { get; set; }
    }

    public class RowScrollRegion
    {
        private readonly UltraGridLayout layout;
        internal RowScrollRegion(UltraGridLayout layout) { this.layout = layout; }
        public Rectangle Rect => layout.Grid?.ClientRectangle ?? Rectangle.Empty;
    }

    /// <summary>The grid's layout: bands, rows and display settings.</summary>
    public class UltraGridLayout
    {
        internal UltraGridLayout(UltraGridBase grid) { Grid = grid; Bands = new BandsCollection(this); Bind(null, null); }
        internal UltraGridLayout() : this(null) { }
        internal UltraGridBase Grid { get; }
        public BandsCollection Bands { get; }
        /// <summary>Bands given before binding (designer); their columns' settings apply by key.</summary>
        public BandsCollection BandsSerializer => presetBands ?? (presetBands = new BandsCollection(this));
        private BandsCollection presetBands;
        public RowsCollection Rows => Bands.Count > 0 ? Bands[0].RootRows : RowsCollection.Empty;
        public UltraGridOverride Override { get; private set; } = new UltraGridOverride();
        public GroupByBox GroupByBox { get; } = new GroupByBox();
        public Appearance Appearance { get; set; } = new Appearance();
        public UIElementBorderStyle BorderStyle { get; set; }
        public DefaultableBoolean CaptionVisible { get; set; }
        public int MaxColScrollRegions { get; set; }
        public int MaxRowScrollRegions { get; set; }
        public ScrollBounds ScrollBounds { get; set; }
        public ScrollStyle ScrollStyle { get; set; }
        public ViewStyleBand ViewStyleBand { get; set; }
        public ViewStyle ViewStyle { get; set; }
        public RowConnectorStyle RowConnectorStyle { get; set; }
        public Scrollbars Scrollbars { get; set; }
        public AutoFitStyle AutoFitStyle { get; set; }
        public TabNavigation TabNavigation { get; set; }
        public int InterBandSpacing { get; set; }

        internal void Bind(object dataSource, string dataMember)
        {
            var old = Bands.ToList();
            Bands.Clear();
            if (dataSource == null)
            {
                var empty = AddBand(new PropertyDescriptorCollection(null), null, null, old, null, new PropertyDescriptor[0]);
                empty.RootRows = new RowsCollection(empty, null, new object[0]);
                return;
            }
            if (dataSource is DataSet ds && string.IsNullOrEmpty(dataMember))
            {
                if (ds.Tables.Count == 0) return;
                dataSource = ds.Tables[0];
            }
            var list = ListBindingHelper.GetList(dataSource, dataMember) as IList;
            if (list == null) return;
            var typed = list as ITypedList;
            var props = typed != null ? typed.GetItemProperties(null) : ItemProperties(list.GetType(), list);
            var band = AddBand(props, null, null, old, typed, new PropertyDescriptor[0]);
            band.RootRows = new RowsCollection(band, null, list);
        }

        private UltraGridBand AddBand(PropertyDescriptorCollection props, UltraGridBand parent, PropertyDescriptor relation, List<UltraGridBand> old, ITypedList typed, PropertyDescriptor[] accessors)
        {
            var band = new UltraGridBand(relation?.Name ?? "Band 0", Bands.Count) { Layout = this, ParentBand = parent, ParentColumn = relation };
            Bands.Add(band);
            var preset = (presetBands != null && Bands.Count - 1 < presetBands.Count) ? presetBands[Bands.Count - 1] : null;
            var previous = old.Count > Bands.Count - 1 ? old[Bands.Count - 1] : null;
            if (preset != null) foreach (var c in preset.Columns) band.Columns.Add(c.CloneFor(band));
            foreach (PropertyDescriptor p in props)
            {
                if (typeof(IList).IsAssignableFrom(p.PropertyType) && p.PropertyType != typeof(byte[]))
                {
                    band.ChildBandColumns.Add(p);
                    continue;
                }
                var col = band.Columns.Exists(p.Name) ? band.Columns[p.Name] : band.Columns.Add(p.Name);
                col.Descriptor = p;
            }
            if (previous != null)
                foreach (var c in band.Columns)
                    if (previous.Columns.Exists(c.Key)) c.CopySettings(previous.Columns[c.Key]);
            if (previous != null) { band.ColHeadersVisible = previous.ColHeadersVisible; band.Indentation = previous.Indentation; }
            if (previous != null) band.SortedColumns.Sort((a, b) => previous.SortedColumns.FindIndex(p => p.Key == a.Key).CompareTo(previous.SortedColumns.FindIndex(p => p.Key == b.Key)));
            foreach (var rel in band.ChildBandColumns)
            {
                var path = accessors.Concat(new[] { rel }).ToArray();
                var childProps = typed != null ? typed.GetItemProperties(path) : ItemProperties(rel.PropertyType, null);
                band.ChildBandsList.Add(AddBand(childProps, band, rel, old, typed, path));
            }
            return band;
        }

        /// <summary>The properties of a list's items: from its element type, else from its first item.</summary>
        private static PropertyDescriptorCollection ItemProperties(Type listType, IList list)
        {
            var itemType = listType.IsArray ? listType.GetElementType()
                : listType.GetInterfaces().Concat(new[] { listType }).Where(t => t.IsGenericType && t.GetGenericTypeDefinition() == typeof(IList<>)).Select(t => t.GetGenericArguments()[0]).FirstOrDefault();
            if (itemType != null && itemType != typeof(object)) return TypeDescriptor.GetProperties(itemType);
            return list != null && list.Count > 0 ? TypeDescriptor.GetProperties(list[0]) : new PropertyDescriptorCollection(null);
        }

        public void PerformAutoResizeColumns(bool sizeHiddenColumns, PerformAutoSizeType type)
        {
            foreach (var band in Bands) foreach (var c in band.Columns) if (sizeHiddenColumns || !c.Hidden) c.PerformAutoResize(type);
        }

        public void CopyFrom(UltraGridLayout source)
        {
            Override = source.Override;
            AutoFitStyle = source.AutoFitStyle;
            presetBands = new BandsCollection(this);
            foreach (var b in source.Bands)
            {
                var copy = new UltraGridBand(b.Key, b.Index);
                foreach (var c in b.Columns) copy.Columns.Add(c.CloneFor(copy));
                presetBands.Add(copy);
            }
        }

        public void Save(Stream stream) => ToXml().Save(stream);
        public void SaveAsXml(Stream stream) => ToXml().Save(stream);
        public void Save(string fileName) => ToXml().Save(fileName);
        public void LoadFromXml(Stream stream) => FromXml(XDocument.Load(stream));
        public void Load(Stream stream) => FromXml(XDocument.Load(stream));
        public void Load(string fileName) => FromXml(XDocument.Load(fileName));

        private XDocument ToXml()
        {
            return new XDocument(new XElement("Layout",
                Bands.Select(b => new XElement("Band", new XAttribute("Key", b.Key),
                    b.Columns.Select(c => new XElement("Column",
                        new XAttribute("Key", c.Key), new XAttribute("Hidden", c.Hidden), new XAttribute("Width", c.Width),
                        new XAttribute("Caption", c.Header.Caption ?? ""), new XAttribute("Position", c.Header.VisiblePosition),
                        new XAttribute("Sort", c.SortIndicator),
                        b.ColumnFilters.Has(c) ? b.ColumnFilters[c].FilterConditions.Select(f => new XElement("Filter",
                            new XAttribute("Operator", f.ComparisionOperator), new XAttribute("Value", Convert.ToString(f.CompareValue, CultureInfo.InvariantCulture) ?? ""))) : null))))));
        }

        private void FromXml(XDocument doc)
        {
            var bandEls = doc.Root.Elements("Band").ToList();
            for (int i = 0; i < bandEls.Count && i < Bands.Count; i++)
            {
                var band = Bands[i];
                foreach (var ce in bandEls[i].Elements("Column"))
                {
                    var key = (string)ce.Attribute("Key");
                    if (!band.Columns.Exists(key)) continue;
                    var c = band.Columns[key];
                    c.Hidden = (bool)ce.Attribute("Hidden");
                    c.Width = (int)ce.Attribute("Width");
                    c.Header.Caption = (string)ce.Attribute("Caption");
                    c.Header.VisiblePosition = (int)ce.Attribute("Position");
                    c.SortIndicator = (SortIndicator)Enum.Parse(typeof(SortIndicator), (string)ce.Attribute("Sort"));
                    var filter = band.ColumnFilters[c];
                    filter.FilterConditions.Clear();
                    foreach (var fe in ce.Elements("Filter"))
                        filter.FilterConditions.Add((FilterComparisionOperator)Enum.Parse(typeof(FilterComparisionOperator), (string)fe.Attribute("Operator")), (string)fe.Attribute("Value"));
                }
            }
            Grid?.RefreshView();
        }
    }

    public class BandsCollection : List<UltraGridBand>
    {
        internal BandsCollection(UltraGridLayout layout) { }
        public UltraGridBand this[string key] => this.First(b => b.Key == key);
        public new void Add(UltraGridBand band) => base.Add(band);
    }

    public class UltraGridBand
    {
        public UltraGridBand(string key, int parentIndex) { Key = key; Columns = new ColumnsCollection(this); ColumnFilters = new ColumnFiltersCollection(this); }
        public string Key { get; internal set; }
        public int Index => Layout?.Bands.IndexOf(this) ?? 0;
        internal UltraGridLayout Layout { get; set; }
        internal UltraGridBand ParentBand { get; set; }
        internal PropertyDescriptor ParentColumn { get; set; }
        internal List<PropertyDescriptor> ChildBandColumns { get; } = new List<PropertyDescriptor>();
        internal List<UltraGridBand> ChildBandsList { get; } = new List<UltraGridBand>();
        internal RowsCollection RootRows { get; set; }
        public ColumnsCollection Columns { get; }
        public ColumnFiltersCollection ColumnFilters { get; }
        public bool ColHeadersVisible { get; set; } = true;
        public int Indentation { get; set; }
        public bool Hidden { get; set; }
        public bool HeaderVisible { get; set; }
        /// <summary>Most rows the band shows; 0 for no limit.</summary>
        public int MaxRows { get; set; }
        public SortedColumnsCollection SortedColumns { get; } = new SortedColumnsCollection();
        public UltraGridOverride Override { get; } = new UltraGridOverride();

        /// <summary>All rows of this band in the grid: the top rows, or every parent's child rows.</summary>
        public IEnumerable GetRowEnumerator(GridRowType rowType)
        {
            if (ParentBand == null) return (IEnumerable)RootRows ?? new UltraGridRow[0];
            var result = new List<UltraGridRow>();
            foreach (UltraGridRow parent in ParentBand.GetRowEnumerator(rowType))
            {
                var cb = parent.ChildBands;
                if (cb == null) continue;
                foreach (UltraGridRow child in cb.OfBand(this).Rows) result.Add(child);
            }
            return result;
        }
    }

    public class ColumnsCollection : List<UltraGridColumn>
    {
        private readonly UltraGridBand band;
        internal ColumnsCollection(UltraGridBand band) { this.band = band; }
        public UltraGridColumn this[string key] => this.FirstOrDefault(c => c.Key == key) ?? throw new ArgumentException("Key not found: " + key);
        public bool Exists(string key) => this.Any(c => c.Key == key);
        public UltraGridColumn Add(string key) { var c = new UltraGridColumn(key) { Band = band }; Add(c); return c; }
        public new void Add(UltraGridColumn column) { column.Band = band; if (column.Header.VisiblePosition < 0) column.Header.VisiblePosition = Count; base.Add(column); }
        public void AddRange(object[] columns) { foreach (UltraGridColumn c in columns) Add(c); }
        public int BoundColumnsCount => this.Count(c => c.IsBound);
        /// <summary>Drops the columns bound to no field.</summary>
        public void ClearUnbound() => RemoveAll(c => !c.IsBound);
    }

    public class ColumnHeader
    {
        public string Caption { get; set; }
        public int VisiblePosition { get; set; } = -1;
        public Appearance Appearance { get; set; } = new Appearance();
        public UltraGridColumn Column { get; internal set; }
    }

    public class UltraGridColumn
    {
        public UltraGridColumn(string key) { Key = key; Header = new ColumnHeader { Caption = key, Column = this }; }
        public UltraGridColumn(string key, int index, object valueList, int sortIndex, SortIndicator sortIndicator, bool hidden) : this(key) { SortIndicator = sortIndicator; Hidden = hidden; }
        public string Key { get; }
        public UltraGridBand Band { get; internal set; }
        public int Index => Band?.Columns.IndexOf(this) ?? -1;
        internal PropertyDescriptor Descriptor { get; set; }
        internal bool IsBound => Descriptor != null;
        public Type DataType => Descriptor?.PropertyType ?? typeof(object);
        public ColumnHeader Header { get; }
        public bool Hidden { get; set; }
        public bool HiddenResolved => Hidden || (Band?.Hidden ?? false);
        public int Width { get; set; } = 100;
        public int MaxWidth { get; set; }
        public string Format { get; set; }
        public Activation CellActivation { get; set; }
        public Appearance CellAppearance { get; set; } = new Appearance();
        /// <summary>Ascending or Descending sorts the rows by the column (after the columns sorted before); None stops it.</summary>
        public SortIndicator SortIndicator
        {
            get => sortIndicator;
            set
            {
                sortIndicator = value;
                var sorted = Band?.SortedColumns;
                if (sorted == null) return;
                if (value == SortIndicator.None) sorted.Remove(this);
                else if (!sorted.Contains(this)) sorted.Add(this);
                if (Band.RootRows == null) return;
                Band.RootRows.Invalidate();
                Band.Layout?.Grid?.RefreshView();
            }
        }
        private SortIndicator sortIndicator;
        public ColumnAutoSizeMode AutoSizeMode { get; set; }
        public FilterComparisonType FilterComparisonType { get; set; }
        public FilterOperandStyle FilterOperandStyle { get; set; }
        public FilterOperatorDefaultValue FilterOperatorDefaultValue { get; set; }
        public FilterOperatorDropDownItems FilterOperatorDropDownItems { get; set; }
        public SortComparisonType SortComparisonType { get; set; }

        internal UltraGridColumn CloneFor(UltraGridBand band)
        {
            var c = new UltraGridColumn(Key) { Band = band };
            c.CopySettings(this);
            c.Header.VisiblePosition = Header.VisiblePosition;
            return c;
        }

        internal void CopySettings(UltraGridColumn o)
        {
            Hidden = o.Hidden; Width = o.Width; MaxWidth = o.MaxWidth; Format = o.Format; CellActivation = o.CellActivation;
            SortIndicator = o.SortIndicator; AutoSizeMode = o.AutoSizeMode; FilterComparisonType = o.FilterComparisonType; FilterOperandStyle = o.FilterOperandStyle;
            FilterOperatorDefaultValue = o.FilterOperatorDefaultValue; FilterOperatorDropDownItems = o.FilterOperatorDropDownItems; SortComparisonType = o.SortComparisonType;
            Header.Caption = o.Header.Caption; Header.VisiblePosition = o.Header.VisiblePosition; CellAppearance = o.CellAppearance;
        }

        /// <summary>Sets Width to the widest of the header and the cell texts.</summary>
        public void PerformAutoResize(PerformAutoSizeType type)
        {
            var grid = Band?.Layout?.Grid;
            var font = grid?.Font ?? Control.DefaultFont;
            int w = TextRenderer.MeasureText(Header.Caption ?? Key, font).Width;
            if (type != PerformAutoSizeType.None && Band?.RootRows != null)
                foreach (UltraGridRow r in Band.RootRows) w = Math.Max(w, TextRenderer.MeasureText(r.Cells[this].Text, font).Width);
            Width = MaxWidth > 0 ? Math.Min(w + 8, MaxWidth) : w + 8;
        }
    }

    public class FilterCondition
    {
        public FilterCondition(FilterComparisionOperator op, object compareValue) { ComparisionOperator = op; CompareValue = compareValue; }
        public FilterComparisionOperator ComparisionOperator { get; set; }
        public object CompareValue { get; set; }

        internal bool Meets(object value, bool caseSensitive)
        {
            var cmp = caseSensitive ? StringComparison.Ordinal : StringComparison.OrdinalIgnoreCase;
            string a = Convert.ToString(value, CultureInfo.CurrentCulture) ?? "", b = Convert.ToString(CompareValue, CultureInfo.CurrentCulture) ?? "";
            return string.Equals(a, b, cmp);
        }
    }

    public class FilterConditionsCollection : List<FilterCondition>
    {
        private readonly ColumnFilter owner;
        internal FilterConditionsCollection(ColumnFilter owner) { this.owner = owner; }
        public FilterCondition Add(FilterComparisionOperator op, object value) { var f = new FilterCondition(op, value); Add(f); return f; }
        public new void Add(FilterCondition f) { base.Add(f); owner.Changed(); }
        public new void Clear() { base.Clear(); owner.Changed(); }
    }

    public class ColumnFilter
    {
        internal ColumnFilter(UltraGridColumn column) { Column = column; FilterConditions = new FilterConditionsCollection(this); }
        public UltraGridColumn Column { get; }
        public FilterConditionsCollection FilterConditions { get; }

        internal bool Meets(UltraGridRow row)
        {
            if (FilterConditions.Count == 0) return true;
            var v = row.Cells[Column].Value;
            bool cs = Column.FilterComparisonType == FilterComparisonType.CaseSensitive;
            return FilterConditions.All(f => f.Meets(v, cs));
        }

        internal void Changed() => Column.Band?.Layout?.Grid?.OnFilterChanged(this);
    }

    public class ColumnFiltersCollection : IEnumerable<ColumnFilter>
    {
        private readonly UltraGridBand band;
        private readonly Dictionary<string, ColumnFilter> filters = new Dictionary<string, ColumnFilter>();
        internal ColumnFiltersCollection(UltraGridBand band) { this.band = band; }
        public ColumnFilter this[UltraGridColumn column] { get { if (!filters.TryGetValue(column.Key, out var f)) filters[column.Key] = f = new ColumnFilter(column); return f; } }
        public ColumnFilter this[string key] => this[band.Columns[key]];
        public ColumnFilter this[int index] => this[band.Columns[index]];
        internal bool Has(UltraGridColumn column) => filters.ContainsKey(column.Key);
        public IEnumerator<ColumnFilter> GetEnumerator() => filters.Values.GetEnumerator();
        IEnumerator IEnumerable.GetEnumerator() => GetEnumerator();
    }

    /// <summary>Rows of one band under one parent, read from the bound list as it stands now.</summary>
    public class RowsCollection : IEnumerable<UltraGridRow>
    {
        internal static readonly RowsCollection Empty = new RowsCollection(null, null, new object[0]);
        private readonly IList list;
        private readonly Dictionary<object, UltraGridRow> rowsByItem = new Dictionary<object, UltraGridRow>();
        private List<UltraGridRow> rows;
        private bool dirty = true;
        private int lastCount = -1;

        internal RowsCollection(UltraGridBand band, UltraGridRow parent, IList list)
        {
            Band = band; ParentRow = parent; this.list = list;
            if (list is IBindingList bl) bl.ListChanged += (s, e) => dirty = true;
        }

        public UltraGridBand Band { get; }
        public UltraGridRow ParentRow { get; }

        private List<UltraGridRow> Current
        {
            get
            {
                if (!dirty && rows != null && list.Count == lastCount) return rows;
                var fresh = new List<UltraGridRow>(list.Count);
                var seen = new HashSet<object>();
                for (int i = 0; i < list.Count; i++)
                {
                    var item = list[i];
                    var key = item is DataRowView drv ? (object)drv.Row : item;
                    if (key == null || !seen.Add(key)) key = new object();
                    if (!rowsByItem.TryGetValue(key, out var row))
                    {
                        row = new UltraGridRow(this, item);
                        rowsByItem[key] = row;
                        Band?.Layout?.Grid?.OnInitializeRow(row);
                    }
                    row.ListObject = item;
                    fresh.Add(row);
                }
                foreach (var gone in rowsByItem.Where(p => !seen.Contains(p.Key) && !fresh.Contains(p.Value)).Select(p => p.Key).ToList()) rowsByItem.Remove(gone);
                if (Band != null && Band.SortedColumns.Count > 0)
                    fresh = fresh.OrderBy(r => r, Comparer<UltraGridRow>.Create(CompareRows)).ToList();
                if (Band != null && Band.MaxRows > 0 && fresh.Count > Band.MaxRows) fresh = fresh.Take(Band.MaxRows).ToList();
                rows = fresh; dirty = false; lastCount = list.Count;
                return rows;
            }
        }

        private int CompareRows(UltraGridRow a, UltraGridRow b)
        {
            foreach (var c in Band.SortedColumns)
            {
                if (!Band.Columns.Contains(c)) continue;
                object x = a.Cells[c].Value, y = b.Cells[c].Value;
                int r = x is IComparable cx && y != null && !(y is DBNull) && x.GetType() == y.GetType() ? cx.CompareTo(y) : string.Compare(a.Cells[c].Text, b.Cells[c].Text, StringComparison.CurrentCultureIgnoreCase);
                if (r != 0) return c.SortIndicator == SortIndicator.Descending ? -r : r;
            }
            return 0;
        }

        internal void Invalidate() => dirty = true;
        public int Count => Current.Count;
        public UltraGridRow this[int index] => Current[index];
        public int IndexOf(UltraGridRow row) => Current.IndexOf(row);
        public RowEnumerator GetEnumerator() => new RowEnumerator(Current.ToList());
        IEnumerator<UltraGridRow> IEnumerable<UltraGridRow>.GetEnumerator() => Current.ToList().GetEnumerator();
        IEnumerator IEnumerable.GetEnumerator() => GetEnumerator();
        public void ExpandAll(bool recursive = true) { foreach (var r in Current) r.Expanded = true; }
    }

    public class RowEnumerator : IEnumerator
    {
        private readonly List<UltraGridRow> rows;
        private int pos = -1;
        internal RowEnumerator(List<UltraGridRow> rows) { this.rows = rows; }
        public object Current => rows[pos];
        public bool MoveNext() => ++pos < rows.Count;
        public void Reset() => pos = -1;
    }

    public class UltraGridChildBand
    {
        internal UltraGridChildBand(UltraGridRow parent, UltraGridBand band, IList list) { Band = band; Rows = new RowsCollection(band, parent, list); }
        public UltraGridBand Band { get; }
        public RowsCollection Rows { get; }
    }

    public class ChildBandsCollection : IEnumerable<UltraGridChildBand>
    {
        private readonly List<UltraGridChildBand> bands = new List<UltraGridChildBand>();
        internal ChildBandsCollection(UltraGridRow row)
        {
            foreach (var b in row.Band.ChildBandsList)
                bands.Add(new UltraGridChildBand(row, b, b.ParentColumn.GetValue(row.ListObject) as IList ?? new object[0]));
        }
        public UltraGridChildBand this[int index] => bands[index];
        public UltraGridChildBand this[string key] => bands.First(b => b.Band.Key == key);
        public int Count => bands.Count;
        public bool HasChildRows => bands.Any(b => b.Rows.Count > 0);
        internal UltraGridChildBand OfBand(UltraGridBand band) => bands.First(b => b.Band == band);
        public IEnumerator<UltraGridChildBand> GetEnumerator() => bands.GetEnumerator();
        IEnumerator IEnumerable.GetEnumerator() => GetEnumerator();
    }

    public class UltraGridRow
    {
        private ChildBandsCollection childBands;
        private bool selected;

        internal UltraGridRow(RowsCollection owner, object listObject) { ParentCollection = owner; ListObject = listObject; Cells = new CellsCollection(this); }
        internal RowsCollection ParentCollection { get; }
        internal object ListObject { get; set; }
        public UltraGridBand Band => ParentCollection.Band;
        public UltraGridRow ParentRow => ParentCollection.ParentRow;
        public int Index => ParentCollection.IndexOf(this);
        public CellsCollection Cells { get; }
        public Appearance Appearance { get; set; } = new Appearance();
        public Activation Activation { get; set; }
        internal bool Expanded { get; set; } = true;
        public bool Hidden { get; set; }
        internal bool IsFilteredOut => Band != null && Band.Columns.Any(c => Band.ColumnFilters.Has(c) && !Band.ColumnFilters[c].Meets(this));
        public bool HiddenResolved => Hidden || IsFilteredOut || (ParentRow != null && (ParentRow.HiddenResolved || !ParentRow.Expanded));
        public object Tag { get; set; }
        /// <summary>Row height in pixels: the grid font's line height plus cell padding.</summary>
        public int Height => (Band?.Layout?.Grid?.Font ?? Control.DefaultFont).Height + 6 + 2 * (Band?.Layout?.Override.CellPadding ?? 0);
        public ShowExpansionIndicator ExpansionIndicator { get; set; }

        /// <summary>The row next to this one among its parent's rows, or Nothing at the ends.</summary>
        public UltraGridRow GetSibling(SiblingRow which)
        {
            var rows = ParentCollection;
            int i = rows.IndexOf(this);
            if (which == SiblingRow.Next) return i >= 0 && i + 1 < rows.Count ? rows[i + 1] : null;
            return i > 0 ? rows[i - 1] : null;
        }

        /// <summary>The child bands of this row; Nothing when its band has none.</summary>
        public ChildBandsCollection ChildBands => Band == null || Band.ChildBandsList.Count == 0 ? null : (childBands ?? (childBands = new ChildBandsCollection(this)));
        public bool HasChild() => ChildBands?.HasChildRows ?? false;
        public bool HasChild(bool includeHidden) => HasChild();
        public UltraGridRow GetChild(ChildRow which)
        {
            var cb = ChildBands;
            if (cb == null) return null;
            foreach (var b in cb) if (b.Rows.Count > 0) return which == ChildRow.First ? b.Rows[0] : b.Rows[b.Rows.Count - 1];
            return null;
        }

        public bool Selected
        {
            get => selected;
            set
            {
                if (selected == value) return;
                selected = value;
                var grid = Band?.Layout?.Grid;
                if (grid == null) return;
                if (value && !grid.Selected.Rows.Contains(this)) grid.Selected.Rows.AddInternal(this);
                if (!value) grid.Selected.Rows.RemoveInternal(this);
                grid.OnSelectChange();
                grid.OnRowSelection(this, value);
            }
        }

        public bool Activate() { var grid = Band?.Layout?.Grid; if (grid != null) grid.ActiveRow = this; return grid != null; }
        public void Refresh() => Band?.Layout?.Grid?.RefreshView();
    }

    public class CellsCollection : IEnumerable<UltraGridCell>
    {
        private readonly UltraGridRow row;
        private readonly Dictionary<string, UltraGridCell> cells = new Dictionary<string, UltraGridCell>();
        internal CellsCollection(UltraGridRow row) { this.row = row; }
        public UltraGridCell this[UltraGridColumn column] { get { if (!cells.TryGetValue(column.Key, out var c)) cells[column.Key] = c = new UltraGridCell(row, column); return c; } }
        public UltraGridCell this[string key] => this[row.Band.Columns[key]];
        public UltraGridCell this[int index] => this[row.Band.Columns[index]];
        public int Count => row.Band.Columns.Count;
        public IEnumerator<UltraGridCell> GetEnumerator() => row.Band.Columns.Select(c => this[c]).GetEnumerator();
        IEnumerator IEnumerable.GetEnumerator() => GetEnumerator();
    }

    public class UltraGridCell
    {
        private object unboundValue;
        internal UltraGridCell(UltraGridRow row, UltraGridColumn column) { Row = row; Column = column; }
        public UltraGridRow Row { get; }
        public UltraGridColumn Column { get; }
        public UltraGridBand Band => Row.Band;
        public Appearance Appearance { get; set; } = new Appearance();
        public Activation Activation { get; set; }
        public bool Selected { get; set; }

        public object Value
        {
            get => Column.Descriptor != null ? Column.Descriptor.GetValue(Row.ListObject) : unboundValue;
            set
            {
                if (Column.Descriptor == null) { unboundValue = value; return; }
                var t = Nullable.GetUnderlyingType(Column.DataType) ?? Column.DataType;
                object v = value == null || value is DBNull ? (Row.ListObject is DataRowView ? DBNull.Value : null)
                    : t == typeof(object) || t.IsInstanceOfType(value) ? value : Convert.ChangeType(value, t, CultureInfo.CurrentCulture);
                Column.Descriptor.SetValue(Row.ListObject, v);
                if (Row.ListObject is DataRowView drv) drv.EndEdit();
            }
        }

        public string Text
        {
            get
            {
                var v = Value;
                if (v == null || v is DBNull) return "";
                if (!string.IsNullOrEmpty(Column.Format) && v is IFormattable f) return f.ToString(Column.Format, CultureInfo.CurrentCulture);
                return Convert.ToString(v, CultureInfo.CurrentCulture);
            }
        }

    }

    public class SelectedRowsCollection : List<UltraGridRow>
    {
        internal void AddInternal(UltraGridRow r) => base.Add(r);
        internal void RemoveInternal(UltraGridRow r) => base.Remove(r);
        public new void Add(UltraGridRow r) => r.Selected = true;
        public new void Clear() { foreach (var r in this.ToList()) r.Selected = false; base.Clear(); }
    }

    public class SelectedCellsCollection : List<UltraGridCell>
    {
        public new void Clear() { foreach (var c in this) c.Selected = false; base.Clear(); }
    }

    public class Selected
    {
        public SelectedRowsCollection Rows { get; } = new SelectedRowsCollection();
        public SelectedCellsCollection Cells { get; } = new SelectedCellsCollection();
    }
}
