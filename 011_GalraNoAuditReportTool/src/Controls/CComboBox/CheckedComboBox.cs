using System;
using System.Linq;
using System.Windows.Forms;

namespace GalraNo.AuditReportTool.Controls.CComboBox
{
    /// <summary>
    /// A combo box whose drop-down is a checked list. Its text lists the checked items, joined by
    /// ValueSeparator.
    /// </summary>
    public class CheckedComboBox : ComboBox
    {
        private readonly CheckedListBox _list = new CheckedListBox { BorderStyle = BorderStyle.None, IntegralHeight = false };
        private readonly ToolStripDropDown _dropDown = new ToolStripDropDown { Padding = Padding.Empty };

        public CheckedComboBox()
        {
            DropDownStyle = ComboBoxStyle.DropDownList;
            _dropDown.Items.Add(new ToolStripControlHost(_list) { Padding = Padding.Empty, AutoSize = false });
            _list.ItemCheck += (s, e) => BeginInvokeIfCreated(UpdateText);
        }

        public string ValueSeparator { get; set; } = ", ";

        public bool CheckOnClick
        {
            get { return _list.CheckOnClick; }
            set { _list.CheckOnClick = value; }
        }

        public new CheckedListBox.ObjectCollection Items => _list.Items;

        public CheckedListBox.CheckedItemCollection CheckedItems => _list.CheckedItems;

        public void SetItemChecked(int index, bool isChecked)
        {
            _list.SetItemChecked(index, isChecked);
            UpdateText();
        }

        public bool GetItemChecked(int index)
        {
            return _list.GetItemChecked(index);
        }

        public void SelectAll(bool notify)
        {
            SetAll(true);
        }

        public void DeSelectAll(bool notify)
        {
            SetAll(false);
        }

        private void SetAll(bool isChecked)
        {
            for (int i = 0; i < _list.Items.Count; i++)
                _list.SetItemChecked(i, isChecked);
            UpdateText();
        }

        protected override void OnDisplayMemberChanged(EventArgs e)
        {
            base.OnDisplayMemberChanged(e);
            _list.DisplayMember = DisplayMember;
        }

        protected override void OnDropDown(EventArgs e)
        {
            base.OnDropDown(e);
            BeginInvokeIfCreated(() =>
            {
                DroppedDown = false;
                ((ToolStripControlHost)_dropDown.Items[0]).Size = new System.Drawing.Size(Width, Math.Min(200, Math.Max(40, _list.ItemHeight * (_list.Items.Count + 1))));
                _dropDown.Show(this, 0, Height);
            });
        }

        protected override void OnDrawItem(DrawItemEventArgs e)
        {
            e.DrawBackground();
            if (e.Index >= 0)
                TextRenderer.DrawText(e.Graphics, base.Items[e.Index].ToString(), Font, e.Bounds, ForeColor, TextFormatFlags.Left | TextFormatFlags.VerticalCenter);
        }

        private void UpdateText()
        {
            string text = string.Join(ValueSeparator, _list.CheckedItems.Cast<object>().Select(x => _list.GetItemText(x)));
            base.Items.Clear();
            if (text.Length > 0)
            {
                base.Items.Add(text);
                base.SelectedIndex = 0;
            }
        }

        private void BeginInvokeIfCreated(Action action)
        {
            if (IsHandleCreated)
                BeginInvoke(action);
            else
                action();
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing)
                _dropDown.Dispose();
            base.Dispose(disposing);
        }
    }
}
