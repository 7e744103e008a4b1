using System;
using System.Collections;
using System.Drawing;
using System.Windows.Forms;

namespace GalraNo.Controls.Grids
{
    /// <summary>
    /// List view that paints every second row in AlternatingBackColor and sorts by the clicked
    /// column: a second click on the same column reverses the order.
    /// </summary>
    public class NGListView : ListView
    {
        private int _sortedColumn = -1;
        private SortOrder _sortOrder = SortOrder.Ascending;
        private ToolTip _columnToolTip;

        public NGListView()
        {
            OwnerDraw = true;
        }

        public Color AlternatingBackColor { get; set; } = Color.Empty;

        /// <summary>
        /// True lets the list view paint each sub item itself in the row's colour; false paints
        /// them here.
        /// </summary>
        public bool DrawDefaulSubItem { get; set; }

        /// <summary>
        /// Stops the user resizing the columns.
        /// </summary>
        public bool LockColumnSize { get; set; }

        /// <summary>
        /// Shows the column name and the text of the sub item under the mouse as a tool tip.
        /// </summary>
        public bool ShowColumnToolTips { get; set; }

        /// <summary>
        /// The column the items are sorted by, ascending when set from code; -1 leaves them
        /// unsorted.
        /// </summary>
        public int SortedColumn
        {
            get { return _sortedColumn; }
            set
            {
                _sortedColumn = value;
                _sortOrder = SortOrder.Ascending;
                ApplySort();
            }
        }

        private void ApplySort()
        {
            if (_sortedColumn < 0)
            {
                ListViewItemSorter = null;
                return;
            }
            ListViewItemSorter = new ColumnComparer(_sortedColumn, _sortOrder);
            Sort();
        }

        protected override void OnColumnClick(ColumnClickEventArgs e)
        {
            _sortOrder = (e.Column == _sortedColumn && _sortOrder == SortOrder.Ascending) ? SortOrder.Descending : SortOrder.Ascending;
            _sortedColumn = e.Column;
            ApplySort();
            base.OnColumnClick(e);
        }

        protected override void OnColumnWidthChanging(ColumnWidthChangingEventArgs e)
        {
            if (LockColumnSize)
            {
                e.Cancel = true;
                e.NewWidth = Columns[e.ColumnIndex].Width;
            }
            base.OnColumnWidthChanging(e);
        }

        protected override void OnMouseMove(MouseEventArgs e)
        {
            base.OnMouseMove(e);
            if (!ShowColumnToolTips)
            {
                return;
            }
            ListViewHitTestInfo hit = HitTest(e.Location);
            string tip = string.Empty;
            if (hit.Item != null && hit.SubItem != null)
            {
                int column = hit.Item.SubItems.IndexOf(hit.SubItem);
                tip = (column < Columns.Count ? Columns[column].Text + ": " : string.Empty) + hit.SubItem.Text;
            }
            if (_columnToolTip == null)
            {
                _columnToolTip = new ToolTip();
            }
            if (_columnToolTip.GetToolTip(this) != tip)
            {
                _columnToolTip.SetToolTip(this, tip);
            }
        }

        private Color RowBackColor(int itemIndex)
        {
            return (itemIndex % 2 == 1 && !AlternatingBackColor.IsEmpty) ? AlternatingBackColor : BackColor;
        }

        protected override void OnDrawColumnHeader(DrawListViewColumnHeaderEventArgs e)
        {
            e.DrawDefault = true;
            base.OnDrawColumnHeader(e);
        }

        protected override void OnDrawItem(DrawListViewItemEventArgs e)
        {
            // In Details view the sub items paint the row.
            if (View != View.Details)
            {
                e.Item.BackColor = RowBackColor(e.ItemIndex);
                e.DrawDefault = true;
            }
            base.OnDrawItem(e);
        }

        protected override void OnDrawSubItem(DrawListViewSubItemEventArgs e)
        {
            Color back = RowBackColor(e.ItemIndex);
            if (DrawDefaulSubItem)
            {
                if (e.Item.BackColor != back)
                {
                    e.Item.BackColor = back;
                }
                e.DrawDefault = true;
            }
            else
            {
                bool selected = e.Item.Selected && (Focused || !HideSelection);
                using (Brush brush = new SolidBrush(selected ? SystemColors.Highlight : back))
                {
                    e.Graphics.FillRectangle(brush, e.Bounds);
                }
                Rectangle textBounds = Rectangle.Inflate(e.Bounds, -2, 0);
                TextRenderer.DrawText(e.Graphics, e.SubItem.Text, e.SubItem.Font ?? Font, textBounds,
                    selected ? SystemColors.HighlightText : e.SubItem.ForeColor,
                    TextFormatFlags.Left | TextFormatFlags.VerticalCenter | TextFormatFlags.EndEllipsis | TextFormatFlags.NoPrefix);
            }
            base.OnDrawSubItem(e);
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing && _columnToolTip != null)
            {
                _columnToolTip.Dispose();
            }
            base.Dispose(disposing);
        }

        /// <summary>
        /// Compares the texts of one column: as numbers when both are numbers, as dates when both
        /// are dates, else as text ignoring case.
        /// </summary>
        private class ColumnComparer : IComparer
        {
            private readonly int _column;
            private readonly SortOrder _order;

            public ColumnComparer(int column, SortOrder order)
            {
                _column = column;
                _order = order;
            }

            public int Compare(object x, object y)
            {
                string a = CellText((ListViewItem)x);
                string b = CellText((ListViewItem)y);
                decimal numberA, numberB;
                DateTime dateA, dateB;
                int result;
                if (decimal.TryParse(a, out numberA) && decimal.TryParse(b, out numberB))
                {
                    result = numberA.CompareTo(numberB);
                }
                else if (DateTime.TryParse(a, out dateA) && DateTime.TryParse(b, out dateB))
                {
                    result = dateA.CompareTo(dateB);
                }
                else
                {
                    result = string.Compare(a, b, StringComparison.CurrentCultureIgnoreCase);
                }
                return _order == SortOrder.Descending ? -result : result;
            }

            private string CellText(ListViewItem item)
            {
                return _column < item.SubItems.Count ? item.SubItems[_column].Text : string.Empty;
            }
        }
    }
}
