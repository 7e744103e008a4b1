using System.Collections;
using System.Collections.Generic;
using System.Drawing;

namespace GalraNo.Controls.TreeView.TreeList
{
    /// <summary>
    /// The node and text formatting types shown by TreeListView.
    /// </summary>
    public static class TreeList
    {
        /// <summary>
        /// Colour and font of a cell's text; an empty colour or null font falls back to the
        /// column's format, then to the control.
        /// </summary>
        public class TextFormatting
        {
            public Color ForeColor { get; set; } = Color.Empty;
            public Font Font { get; set; }
        }

        /// <summary>
        /// One row of the tree: a value per column (by the column's position in Columns) and
        /// child nodes shown while Expanded.
        /// </summary>
        public class Node
        {
            private object[] _data = new object[0];
            private bool _expanded;
            internal TreeListView RootView;

            public Node()
            {
                Nodes = new NodeCollection(this, null);
            }

            public Node Parent { get; internal set; }
            public NodeCollection Nodes { get; private set; }
            public TextFormatting Format { get; set; }

            public bool Expanded
            {
                get { return _expanded; }
                set
                {
                    _expanded = value;
                    Changed();
                }
            }

            /// <summary>
            /// The value shown in the column at this position of Columns, or null.
            /// </summary>
            public object this[int index]
            {
                get { return index >= 0 && index < _data.Length ? _data[index] : null; }
            }

            public void SetData(object[] data)
            {
                _data = data ?? new object[0];
                Changed();
            }

            public void ExpandAll()
            {
                _expanded = true;
                foreach (Node child in Nodes)
                {
                    child.ExpandAll();
                }
                Changed();
            }

            internal TreeListView View
            {
                get { return Parent != null ? Parent.View : RootView; }
            }

            internal int Level
            {
                get { return Parent == null ? 0 : Parent.Level + 1; }
            }

            private void Changed()
            {
                TreeListView view = View;
                if (view != null)
                {
                    view.NodesChanged();
                }
            }
        }

        public class NodeCollection : IEnumerable<Node>
        {
            private readonly List<Node> _nodes = new List<Node>();
            private readonly Node _owner;
            private readonly TreeListView _view;

            internal NodeCollection(Node owner, TreeListView view)
            {
                _owner = owner;
                _view = view;
            }

            public int Count
            {
                get { return _nodes.Count; }
            }

            public void Add(Node node)
            {
                node.Parent = _owner;
                node.RootView = _view;
                _nodes.Add(node);
                Changed();
            }

            /// <summary>
            /// Removes the node when this collection holds it; otherwise does nothing.
            /// </summary>
            public void Remove(Node node)
            {
                if (_nodes.Remove(node))
                {
                    node.Parent = null;
                    node.RootView = null;
                    Changed();
                }
            }

            public void Clear()
            {
                foreach (Node node in _nodes)
                {
                    node.Parent = null;
                    node.RootView = null;
                }
                _nodes.Clear();
                Changed();
            }

            public IEnumerator<Node> GetEnumerator()
            {
                return _nodes.GetEnumerator();
            }

            IEnumerator IEnumerable.GetEnumerator()
            {
                return _nodes.GetEnumerator();
            }

            private void Changed()
            {
                TreeListView view = _owner != null ? _owner.View : _view;
                if (view != null)
                {
                    view.NodesChanged();
                }
            }
        }
    }
}
