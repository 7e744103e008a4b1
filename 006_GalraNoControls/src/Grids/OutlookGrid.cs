using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;

namespace GalraNo.Controls.Grids
{
    /// <summary>
    /// Grid row that is either a data row or, with IsGroupRow set, the header row of a group.
    /// </summary>
    public class OutlookGridRow : DataGridViewRow
    {
        public IOutlookGridGroup Group { get; set; }
        public bool IsGroupRow { get; set; }
    }

    /// <summary>
    /// DataGridView that sorts its rows and, when GroupTemplate names a column, puts them under
    /// group header rows made by cloning GroupTemplate. A click on a group row collapses or
    /// expands it.
    /// </summary>
    public class OutlookGrid : DataGridView
    {
        private DataGridViewColumn _sortColumn;
        private ListSortDirection _sortDirection = ListSortDirection.Ascending;
        private readonly List<object> _collapsedValues = new List<object>();

        public IOutlookGridGroup GroupTemplate { get; set; }
        public Image ExpandIcon { get; set; }
        public Image CollapseIcon { get; set; }
        /// <summary>
        /// Shown in the first column, when it is an image column, of the current row.
        /// </summary>
        public Image PointerIcon { get; set; }
        /// <summary>
        /// Columns that break ties, in order, after the group and the sorted column.
        /// </summary>
        public int[] SortColumnsArray { get; set; } = new int[0];
        /// <summary>
        /// Applied over the cell style of the sorted column.
        /// </summary>
        public DataGridViewCellStyle SortedColumnCellStyle { get; set; }
        /// <summary>
        /// True keeps the grouping column when another column is sorted; false groups by the
        /// sorted column.
        /// </summary>
        public bool SortWithinGroup { get; set; }

        /// <summary>
        /// Header clicks sort the columns added while this is true; others sort only from code.
        /// </summary>
        public bool AutoSort { get; set; } = true;

        public void ClearGroups()
        {
            if (GroupTemplate != null)
            {
                GroupTemplate.Column = null;
            }
            _collapsedValues.Clear();
            Regroup();
        }

        public void ClearRows()
        {
            Rows.Clear();
            _collapsedValues.Clear();
        }

        public override void Sort(DataGridViewColumn dataGridViewColumn, ListSortDirection direction)
        {
            _sortColumn = dataGridViewColumn;
            _sortDirection = direction;
            if (!SortWithinGroup && GroupTemplate != null && GroupTemplate.Column != null && dataGridViewColumn != null)
            {
                GroupTemplate.Column = dataGridViewColumn;
            }
            foreach (DataGridViewColumn column in Columns)
            {
                if (column.SortMode != DataGridViewColumnSortMode.NotSortable)
                {
                    column.HeaderCell.SortGlyphDirection = column != dataGridViewColumn ? SortOrder.None
                        : direction == ListSortDirection.Ascending ? SortOrder.Ascending : SortOrder.Descending;
                }
            }
            Regroup();
        }

        /// <summary>
        /// Lays the data rows out again: ordered by group, then by the sorted column, then by
        /// SortColumnsArray, with a header row before each group.
        /// </summary>
        private void Regroup()
        {
            DataGridViewColumn groupColumn = GroupTemplate != null ? GroupTemplate.Column : null;
            var rows = new List<DataGridViewRow>();
            foreach (DataGridViewRow row in Rows)
            {
                OutlookGridRow outlookRow = row as OutlookGridRow;
                if (!row.IsNewRow && (outlookRow == null || !outlookRow.IsGroupRow))
                {
                    rows.Add(row);
                }
            }
            var keyed = rows.Select(r => new KeyValuePair<IOutlookGridGroup, DataGridViewRow>(
                groupColumn == null ? null : MakeGroup(groupColumn, r), r)).ToList();
            int sign = _sortDirection == ListSortDirection.Descending ? -1 : 1;
            var ordered = keyed.OrderBy(k => k, Comparer<KeyValuePair<IOutlookGridGroup, DataGridViewRow>>.Create((x, y) =>
            {
                int result;
                if (groupColumn != null && (result = x.Key.CompareTo(y.Key)) != 0)
                {
                    return groupColumn == _sortColumn ? sign * result : result;
                }
                if (_sortColumn != null && (result = CompareCells(x.Value, y.Value, _sortColumn.Index)) != 0)
                {
                    return sign * result;
                }
                foreach (int index in SortColumnsArray ?? new int[0])
                {
                    if ((result = CompareCells(x.Value, y.Value, index)) != 0)
                    {
                        return result;
                    }
                }
                return 0;
            })).ToList();

            SuspendLayout();
            Rows.Clear();
            IOutlookGridGroup current = null;
            foreach (var item in ordered)
            {
                if (item.Key != null && (current == null || current.CompareTo(item.Key) != 0))
                {
                    current = item.Key;
                    current.Collapsed = _collapsedValues.Any(v => Equals(v, current.Value));
                    var groupRow = new OutlookGridRow { Group = current, IsGroupRow = true };
                    groupRow.CreateCells(this);
                    if (current.Height > 0)
                    {
                        groupRow.Height = current.Height;
                    }
                    Rows.Add(groupRow);
                }
                if (current != null)
                {
                    current.ItemCount++;
                }
                int index = Rows.Add(item.Value);
                Rows[index].Visible = current == null || !current.Collapsed;
            }
            ResumeLayout();
        }

        private IOutlookGridGroup MakeGroup(DataGridViewColumn column, DataGridViewRow row)
        {
            var group = (IOutlookGridGroup)GroupTemplate.Clone();
            group.Column = column;
            group.Value = row.Cells[column.Index].Value;
            group.Text = Convert.ToString(group.Value);
            group.ItemCount = 0;
            return group;
        }

        private static int CompareCells(DataGridViewRow x, DataGridViewRow y, int columnIndex)
        {
            if (columnIndex < 0 || columnIndex >= x.Cells.Count)
            {
                return 0;
            }
            object a = x.Cells[columnIndex].Value;
            object b = y.Cells[columnIndex].Value;
            if (a == null || a == DBNull.Value)
            {
                return (b == null || b == DBNull.Value) ? 0 : -1;
            }
            if (b == null || b == DBNull.Value)
            {
                return 1;
            }
            if (a.GetType() == b.GetType() && a is IComparable)
            {
                return ((IComparable)a).CompareTo(b);
            }
            return string.Compare(a.ToString(), b.ToString(), StringComparison.CurrentCultureIgnoreCase);
        }

        /// <summary>
        /// Shows or hides the data rows that follow a group row, up to the next group row.
        /// </summary>
        private void ToggleGroup(int rowIndex)
        {
            OutlookGridRow groupRow = Rows[rowIndex] as OutlookGridRow;
            if (groupRow == null || !groupRow.IsGroupRow)
            {
                return;
            }
            IOutlookGridGroup group = groupRow.Group;
            group.Collapsed = !group.Collapsed;
            _collapsedValues.RemoveAll(v => Equals(v, group.Value));
            if (group.Collapsed)
            {
                _collapsedValues.Add(group.Value);
            }
            for (int i = rowIndex + 1; i < Rows.Count; i++)
            {
                OutlookGridRow row = Rows[i] as OutlookGridRow;
                if (row != null && row.IsGroupRow)
                {
                    break;
                }
                Rows[i].Visible = !group.Collapsed;
            }
            InvalidateRow(rowIndex);
        }

        protected override void OnColumnAdded(DataGridViewColumnEventArgs e)
        {
            if (!AutoSort && e.Column.SortMode == DataGridViewColumnSortMode.Automatic)
            {
                e.Column.SortMode = DataGridViewColumnSortMode.Programmatic;
            }
            base.OnColumnAdded(e);
        }

        protected override void OnCellMouseDown(DataGridViewCellMouseEventArgs e)
        {
            if (e.RowIndex >= 0 && e.Button == MouseButtons.Left)
            {
                ToggleGroup(e.RowIndex);
            }
            base.OnCellMouseDown(e);
        }

        protected override void OnCurrentCellChanged(EventArgs e)
        {
            base.OnCurrentCellChanged(e);
            if (PointerIcon != null && Columns.Count > 0)
            {
                InvalidateColumn(0);
            }
        }

        protected override void OnCellFormatting(DataGridViewCellFormattingEventArgs e)
        {
            if (e.RowIndex >= 0)
            {
                if (_sortColumn != null && SortedColumnCellStyle != null && e.ColumnIndex == _sortColumn.Index)
                {
                    e.CellStyle.ApplyStyle(SortedColumnCellStyle);
                }
                if (PointerIcon != null && e.ColumnIndex == 0 && Columns[0] is DataGridViewImageColumn
                    && CurrentCell != null && CurrentCell.RowIndex == e.RowIndex)
                {
                    e.Value = PointerIcon;
                }
            }
            base.OnCellFormatting(e);
        }

        /// <summary>
        /// A group row is painted as one band: the expand or collapse icon (a +/- box when none
        /// is set), then the group text and its item count.
        /// </summary>
        protected override void OnRowPrePaint(DataGridViewRowPrePaintEventArgs e)
        {
            OutlookGridRow row = e.RowIndex >= 0 && e.RowIndex < Rows.Count ? Rows[e.RowIndex] as OutlookGridRow : null;
            if (row == null || !row.IsGroupRow)
            {
                base.OnRowPrePaint(e);
                return;
            }
            IOutlookGridGroup group = row.Group;
            Rectangle bounds = e.RowBounds;
            bounds.Width = Math.Max(bounds.Width, Columns.GetColumnsWidth(DataGridViewElementStates.Visible) + (RowHeadersVisible ? RowHeadersWidth : 0));
            using (Brush back = new SolidBrush(DefaultCellStyle.BackColor.IsEmpty ? SystemColors.Window : DefaultCellStyle.BackColor))
            {
                e.Graphics.FillRectangle(back, bounds);
            }
            using (Pen line = new Pen(SystemColors.Highlight, 2))
            {
                e.Graphics.DrawLine(line, bounds.Left, bounds.Bottom - 2, bounds.Right, bounds.Bottom - 2);
            }
            Rectangle glyph = new Rectangle(bounds.Left + 4 + (RowHeadersVisible ? RowHeadersWidth : 0), bounds.Top + (bounds.Height - 9) / 2, 9, 9);
            Image icon = group.Collapsed ? ExpandIcon : CollapseIcon;
            if (icon != null)
            {
                e.Graphics.DrawImage(icon, glyph.Left, bounds.Top + (bounds.Height - icon.Height) / 2);
                glyph.Width = icon.Width;
            }
            else
            {
                e.Graphics.FillRectangle(SystemBrushes.Window, glyph);
                e.Graphics.DrawRectangle(SystemPens.ControlDark, glyph);
                e.Graphics.DrawLine(SystemPens.ControlText, glyph.Left + 2, glyph.Top + 4, glyph.Right - 2, glyph.Top + 4);
                if (group.Collapsed)
                {
                    e.Graphics.DrawLine(SystemPens.ControlText, glyph.Left + 4, glyph.Top + 2, glyph.Left + 4, glyph.Bottom - 2);
                }
            }
            string text = (group.UseColumnHeaderInGroup && group.Column != null ? group.Column.HeaderText + ": " : string.Empty)
                          + group.Text + " (" + group.ItemCount + ")";
            Rectangle textBounds = new Rectangle(glyph.Right + 6, bounds.Top, Math.Max(0, bounds.Right - glyph.Right - 6), bounds.Height - 2);
            using (Font bold = new Font(Font, FontStyle.Bold))
            {
                TextRenderer.DrawText(e.Graphics, text, bold, textBounds, SystemColors.ControlText,
                    TextFormatFlags.Left | TextFormatFlags.VerticalCenter | TextFormatFlags.EndEllipsis);
            }
            e.Handled = true;
        }
    }
}
