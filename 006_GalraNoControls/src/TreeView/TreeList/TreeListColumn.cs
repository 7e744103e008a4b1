using System.Collections.ObjectModel;

namespace GalraNo.Controls.TreeView.TreeList
{
    /// <summary>
    /// A column of TreeListView. Columns show in VisibleIndex order (ties in the order added);
    /// a negative VisibleIndex hides the column.
    /// </summary>
    public class TreeListColumn
    {
        private int _width;
        private int _visibleIndex;
        internal TreeListView Owner;

        public TreeListColumn(string fieldname, string caption, int width)
        {
            Caption = caption;
            _width = width;
            CellFormat = new TreeList.TextFormatting();
        }

        public string Caption { get; private set; }
        public TreeList.TextFormatting CellFormat { get; private set; }

        /// <summary>
        /// Position of this column in Columns; a node's value for it is node[Index].
        /// </summary>
        public int Index { get; internal set; }

        public int Width
        {
            get { return _width; }
            set
            {
                _width = value;
                if (Owner != null) Owner.NodesChanged();
            }
        }

        public int VisibleIndex
        {
            get { return _visibleIndex; }
            set
            {
                _visibleIndex = value;
                if (Owner != null) Owner.NodesChanged();
            }
        }
    }

    public class TreeListColumnCollection : Collection<TreeListColumn>
    {
        private readonly TreeListView _owner;

        internal TreeListColumnCollection(TreeListView owner)
        {
            _owner = owner;
        }

        public void AddRange(TreeListColumn[] columns)
        {
            foreach (TreeListColumn column in columns)
            {
                Add(column);
            }
        }

        protected override void InsertItem(int index, TreeListColumn item)
        {
            base.InsertItem(index, item);
            item.Owner = _owner;
            Renumber();
        }

        private void Renumber()
        {
            for (int i = 0; i < Count; i++)
            {
                this[i].Index = i;
            }
            _owner.NodesChanged();
        }
    }
}
