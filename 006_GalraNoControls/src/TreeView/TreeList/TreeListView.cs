using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;

namespace GalraNo.Controls.TreeView.TreeList
{
    /// <summary>
    /// A tree whose rows have several columns: column headers on top, then one row per visible
    /// node, the first visible column indented by level with an expand box for nodes that have
    /// children. A click on the box expands or collapses, a double-click on a row does too, and
    /// a click selects the row.
    /// </summary>
    public class TreeListView : UserControl, ISupportInitialize
    {
        private const int Indent = 16;
        private int _updateCount;
        private readonly List<TreeList.Node> _selected = new List<TreeList.Node>();

        public TreeListView()
        {
            SetStyle(ControlStyles.UserPaint | ControlStyles.AllPaintingInWmPaint | ControlStyles.OptimizedDoubleBuffer | ControlStyles.ResizeRedraw | ControlStyles.Selectable, true);
            BackColor = SystemColors.Window;
            AutoScroll = true;
            Nodes = new TreeList.NodeCollection(null, this);
            Columns = new TreeListColumnCollection(this);
            RowOptions = new RowSetting(this);
            ViewOptions = new ViewSetting(this);
        }

        #region Settings
        public class RowSetting
        {
            private readonly TreeListView _owner;
            private bool _showHeader = true;
            private int _itemHeight = 18;

            internal RowSetting(TreeListView owner) { _owner = owner; }

            /// <summary>
            /// Shows a header box at the left of every row.
            /// </summary>
            public bool ShowHeader
            {
                get { return _showHeader; }
                set { _showHeader = value; _owner.NodesChanged(); }
            }

            public int ItemHeight
            {
                get { return _itemHeight; }
                set { _itemHeight = Math.Max(1, value); _owner.NodesChanged(); }
            }
        }

        public class ViewSetting
        {
            private readonly TreeListView _owner;
            private bool _showGridLines = true;

            internal ViewSetting(TreeListView owner) { _owner = owner; }

            public bool ShowGridLines
            {
                get { return _showGridLines; }
                set { _showGridLines = value; _owner.Invalidate(); }
            }

            public BorderStyle BorderStyle
            {
                get { return _owner.BorderStyle; }
                set { _owner.BorderStyle = value; }
            }
        }
        #endregion

        public TreeList.NodeCollection Nodes { get; private set; }
        public TreeListColumnCollection Columns { get; private set; }
        public RowSetting RowOptions { get; private set; }
        public ViewSetting ViewOptions { get; private set; }
        /// <summary>
        /// Optional expand box images: [0] for a collapsed node, [1] for an expanded one.
        /// </summary>
        public ImageList Images { get; set; }
        public bool MultiSelect { get; set; }

        public void BeginUpdate()
        {
            _updateCount++;
        }

        public void EndUpdate()
        {
            if (_updateCount > 0)
            {
                _updateCount--;
            }
            NodesChanged();
        }

        void ISupportInitialize.BeginInit()
        {
            BeginUpdate();
        }

        void ISupportInitialize.EndInit()
        {
            EndUpdate();
        }

        /// <summary>
        /// The node on the row under a point in client coordinates, or null.
        /// </summary>
        public TreeList.Node CalcHitNode(Point mousePoint)
        {
            int y = mousePoint.Y - HeaderHeight - AutoScrollPosition.Y;
            if (mousePoint.Y < HeaderHeight || y < 0)
            {
                return null;
            }
            List<TreeList.Node> rows = VisibleNodes();
            int row = y / RowOptions.ItemHeight;
            return row < rows.Count ? rows[row] : null;
        }

        internal void NodesChanged()
        {
            if (_updateCount > 0)
            {
                return;
            }
            _selected.RemoveAll(n => n.View != this);
            AutoScrollMinSize = new Size(RowHeaderWidth + VisibleColumns().Sum(c => c.Width),
                                         HeaderHeight + VisibleNodes().Count * RowOptions.ItemHeight);
            Invalidate();
        }

        private int HeaderHeight
        {
            get { return RowOptions.ItemHeight + 4; }
        }

        private int RowHeaderWidth
        {
            get { return RowOptions.ShowHeader ? 12 : 0; }
        }

        private List<TreeListColumn> VisibleColumns()
        {
            return Columns.Where(c => c.VisibleIndex >= 0).OrderBy(c => c.VisibleIndex).ToList();
        }

        private List<TreeList.Node> VisibleNodes()
        {
            var rows = new List<TreeList.Node>();
            AddVisible(Nodes, rows);
            return rows;
        }

        private static void AddVisible(TreeList.NodeCollection nodes, List<TreeList.Node> rows)
        {
            foreach (TreeList.Node node in nodes)
            {
                rows.Add(node);
                if (node.Expanded)
                {
                    AddVisible(node.Nodes, rows);
                }
            }
        }

        private Rectangle ExpandBoxBounds(TreeList.Node node, int rowTop)
        {
            int size = Math.Min(9, RowOptions.ItemHeight - 2);
            int left = AutoScrollPosition.X + RowHeaderWidth + node.Level * Indent + (Indent - size) / 2;
            return new Rectangle(left, rowTop + (RowOptions.ItemHeight - size) / 2, size, size);
        }

        #region Painting
        protected override void OnPaint(PaintEventArgs e)
        {
            Graphics g = e.Graphics;
            g.Clear(BackColor);
            List<TreeListColumn> columns = VisibleColumns();
            List<TreeList.Node> rows = VisibleNodes();
            int itemHeight = RowOptions.ItemHeight;
            int first = Math.Max(0, -AutoScrollPosition.Y / itemHeight);
            for (int i = first; i < rows.Count; i++)
            {
                int top = HeaderHeight + AutoScrollPosition.Y + i * itemHeight;
                if (top > ClientSize.Height)
                {
                    break;
                }
                PaintRow(g, rows[i], columns, top);
            }
            PaintHeader(g, columns);
            base.OnPaint(e);
        }

        private void PaintRow(Graphics g, TreeList.Node node, List<TreeListColumn> columns, int top)
        {
            int itemHeight = RowOptions.ItemHeight;
            int left = AutoScrollPosition.X;
            bool selected = _selected.Contains(node);
            Rectangle rowBounds = new Rectangle(left, top, Math.Max(ClientSize.Width, AutoScrollMinSize.Width), itemHeight);
            if (selected)
            {
                g.FillRectangle(Focused ? SystemBrushes.Highlight : SystemBrushes.Control, rowBounds);
            }
            if (RowHeaderWidth > 0)
            {
                Rectangle header = new Rectangle(left, top, RowHeaderWidth, itemHeight);
                g.FillRectangle(SystemBrushes.Control, header);
                g.DrawRectangle(SystemPens.ControlDark, header.X, header.Y, header.Width - 1, header.Height - 1);
            }
            int x = left + RowHeaderWidth;
            bool firstColumn = true;
            foreach (TreeListColumn column in columns)
            {
                Rectangle cell = new Rectangle(x, top, column.Width, itemHeight);
                int textLeft = cell.Left + 2;
                if (firstColumn)
                {
                    textLeft = cell.Left + (node.Level + 1) * Indent;
                    if (node.Nodes.Count > 0)
                    {
                        PaintExpandBox(g, node, ExpandBoxBounds(node, top));
                    }
                    firstColumn = false;
                }
                Font font = (node.Format != null ? node.Format.Font : null) ?? column.CellFormat.Font ?? Font;
                Color color = selected && Focused ? SystemColors.HighlightText
                    : node.Format != null && !node.Format.ForeColor.IsEmpty ? node.Format.ForeColor
                    : !column.CellFormat.ForeColor.IsEmpty ? column.CellFormat.ForeColor : ForeColor;
                Rectangle textBounds = new Rectangle(textLeft, top, Math.Max(0, cell.Right - textLeft - 2), itemHeight);
                TextRenderer.DrawText(g, Convert.ToString(node[column.Index]), font, textBounds, color,
                    TextFormatFlags.Left | TextFormatFlags.VerticalCenter | TextFormatFlags.EndEllipsis | TextFormatFlags.NoPrefix | TextFormatFlags.SingleLine);
                if (ViewOptions.ShowGridLines)
                {
                    g.DrawLine(SystemPens.ControlLight, cell.Right - 1, top, cell.Right - 1, top + itemHeight - 1);
                }
                x += column.Width;
            }
            if (ViewOptions.ShowGridLines)
            {
                g.DrawLine(SystemPens.ControlLight, left, top + itemHeight - 1, x, top + itemHeight - 1);
            }
        }

        private void PaintExpandBox(Graphics g, TreeList.Node node, Rectangle box)
        {
            int imageIndex = node.Expanded ? 1 : 0;
            if (Images != null && Images.Images.Count > imageIndex)
            {
                g.DrawImage(Images.Images[imageIndex], box.Left, box.Top);
                return;
            }
            g.FillRectangle(SystemBrushes.Window, box);
            g.DrawRectangle(SystemPens.ControlDark, box);
            int middle = box.Top + box.Height / 2;
            g.DrawLine(SystemPens.ControlText, box.Left + 2, middle, box.Right - 2, middle);
            if (!node.Expanded)
            {
                int centre = box.Left + box.Width / 2;
                g.DrawLine(SystemPens.ControlText, centre, box.Top + 2, centre, box.Bottom - 2);
            }
        }

        private void PaintHeader(Graphics g, List<TreeListColumn> columns)
        {
            Rectangle header = new Rectangle(0, 0, ClientSize.Width, HeaderHeight);
            g.FillRectangle(SystemBrushes.Control, header);
            int x = AutoScrollPosition.X + RowHeaderWidth;
            foreach (TreeListColumn column in columns)
            {
                Rectangle cell = new Rectangle(x, 0, column.Width, HeaderHeight);
                ControlPaint.DrawBorder3D(g, cell, Border3DStyle.Etched, Border3DSide.Right | Border3DSide.Bottom);
                TextRenderer.DrawText(g, column.Caption, Font, Rectangle.Inflate(cell, -3, 0), SystemColors.ControlText,
                    TextFormatFlags.Left | TextFormatFlags.VerticalCenter | TextFormatFlags.EndEllipsis | TextFormatFlags.NoPrefix);
                x += column.Width;
            }
        }
        #endregion

        #region Mouse
        protected override void OnMouseDown(MouseEventArgs e)
        {
            Focus();
            TreeList.Node node = CalcHitNode(e.Location);
            if (node != null && e.Button == MouseButtons.Left)
            {
                int top = HeaderHeight + AutoScrollPosition.Y + VisibleNodes().IndexOf(node) * RowOptions.ItemHeight;
                if (node.Nodes.Count > 0 && Rectangle.Inflate(ExpandBoxBounds(node, top), 2, 2).Contains(e.Location))
                {
                    node.Expanded = !node.Expanded;
                }
                else
                {
                    if (!(MultiSelect && (ModifierKeys & Keys.Control) == Keys.Control))
                    {
                        _selected.Clear();
                    }
                    if (_selected.Contains(node))
                    {
                        _selected.Remove(node);
                    }
                    else
                    {
                        _selected.Add(node);
                    }
                    Invalidate();
                }
            }
            base.OnMouseDown(e);
        }

        protected override void OnMouseDoubleClick(MouseEventArgs e)
        {
            TreeList.Node node = CalcHitNode(e.Location);
            if (node != null && node.Nodes.Count > 0)
            {
                node.Expanded = !node.Expanded;
            }
            base.OnMouseDoubleClick(e);
        }

        protected override void OnScroll(ScrollEventArgs se)
        {
            base.OnScroll(se);
            Invalidate();
        }

        protected override void OnMouseWheel(MouseEventArgs e)
        {
            base.OnMouseWheel(e);
            Invalidate();
        }

        protected override void OnGotFocus(EventArgs e)
        {
            base.OnGotFocus(e);
            Invalidate();
        }

        protected override void OnLostFocus(EventArgs e)
        {
            base.OnLostFocus(e);
            Invalidate();
        }
        #endregion
    }
}
