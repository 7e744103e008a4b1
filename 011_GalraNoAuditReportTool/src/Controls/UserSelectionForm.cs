using GalraNo.AuditReportTool.Common;
using GalraNo.AuditReportTool.Service;
using GalraNo.Contract.Audit.Reporting;
using System;
using System.Collections;
using System.Collections.Generic;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;

namespace GalraNo.AuditReportTool.Controls
{
    /// <summary>
    /// Picks enterprises, practices or users for the report filter. Practices are limited to the
    /// filtered enterprises, users to the filtered enterprises and practices. The search box
    /// narrows the list to the items whose name contains its text; checks survive the narrowing.
    /// </summary>
    public class UserSelectionForm : Form
    {
        public enum ItemSearchType
        {
            Enterprise,
            Practice,
            User
        }

        private readonly ItemSearchType _searchType;
        private readonly TextBox _searchTextBox = new TextBox();
        private readonly ListView _itemsListView = new ListView();
        private readonly HashSet<object> _checkedItems = new HashSet<object>();
        private List<object> _allItems;
        private bool _filling;

        public UserSelectionForm(ItemSearchType searchType, Form owner)
        {
            _searchType = searchType;
            Owner = owner;
            Text = "Select " + searchType + "(s)";
            ClientSize = new Size(420, 440);
            StartPosition = FormStartPosition.CenterParent;
            MinimizeBox = false;
            ShowInTaskbar = false;

            Label searchLabel = new Label { Text = "Search:", AutoSize = true, Location = new Point(10, 13) };
            _searchTextBox.SetBounds(65, 10, 345, 20);
            _searchTextBox.Anchor = AnchorStyles.Top | AnchorStyles.Left | AnchorStyles.Right;
            _searchTextBox.TextChanged += (s, e) => FillList();
            _itemsListView.SetBounds(10, 38, 400, 355);
            _itemsListView.Anchor = AnchorStyles.Top | AnchorStyles.Bottom | AnchorStyles.Left | AnchorStyles.Right;
            _itemsListView.View = View.Details;
            _itemsListView.CheckBoxes = true;
            _itemsListView.FullRowSelect = true;
            _itemsListView.Columns.Add("Name", 375);
            _itemsListView.ItemChecked += OnItemChecked;
            Button okButton = new Button { Text = "OK", DialogResult = DialogResult.OK, Location = new Point(254, 405), Anchor = AnchorStyles.Bottom | AnchorStyles.Right };
            Button cancelButton = new Button { Text = "Cancel", DialogResult = DialogResult.Cancel, Location = new Point(335, 405), Anchor = AnchorStyles.Bottom | AnchorStyles.Right };
            okButton.Click += (s, e) => SelectedItems = new ArrayList(_allItems.Where(_checkedItems.Contains).ToList());
            AcceptButton = okButton;
            CancelButton = cancelButton;
            Controls.AddRange(new Control[] { searchLabel, _searchTextBox, _itemsListView, okButton, cancelButton });
        }

        public Enterprise[] FilteredEnterprises { get; set; }

        public Practice[] FilteredPractices { get; set; }

        /// <summary>
        /// The items checked when the dialog opens (an array of the searched type).
        /// </summary>
        public IEnumerable PreviouslySelectedItems { get; set; }

        /// <summary>
        /// The checked items after OK, in list order.
        /// </summary>
        public ArrayList SelectedItems { get; private set; }

        public string SearchText
        {
            get { return _searchTextBox.Text; }
            set { _searchTextBox.Text = value; }
        }

        public ListView ItemsList => _itemsListView;

        protected override void OnLoad(EventArgs e)
        {
            base.OnLoad(e);
            _allItems = LoadItems();
            if (PreviouslySelectedItems != null)
            {
                foreach (object previous in PreviouslySelectedItems)
                {
                    object item = _allItems.FirstOrDefault(x => GetId(x) == GetId(previous));
                    if (item != null)
                        _checkedItems.Add(item);
                }
            }
            FillList();
        }

        private List<object> LoadItems()
        {
            var enterpriseIds = FilteredEnterprises?.Select(x => x.Id).ToList();
            var practiceIds = FilteredPractices?.Select(x => x.Id).ToList();
            switch (_searchType)
            {
                case ItemSearchType.Enterprise:
                    return (AuditServiceHelper.enterprises ?? new List<Enterprise>()).OrderBy(x => x.Name).Cast<object>().ToList();
                case ItemSearchType.Practice:
                    return (AuditServiceHelper.practices ?? new Practice[0])
                        .Where(x => enterpriseIds == null || enterpriseIds.Count == 0 || enterpriseIds.Contains(x.EnterpriseId))
                        .OrderBy(x => x.Name).Cast<object>().ToList();
                default:
                    return (AuditServiceHelper.acticeUsers ?? new List<UserWithGroups>())
                        .Where(x => enterpriseIds == null || enterpriseIds.Count == 0 || (x.EnterpriseIds != null && x.EnterpriseIds.Any(enterpriseIds.Contains)))
                        .Where(x => practiceIds == null || practiceIds.Count == 0 || (x.PracticeIds != null && x.PracticeIds.Any(practiceIds.Contains)))
                        .OrderBy(x => x.LastName).ThenBy(x => x.FirstName).Cast<object>().ToList();
            }
        }

        private void FillList()
        {
            if (_allItems == null)
                return;
            string search = _searchTextBox.Text.Trim();
            _filling = true;
            _itemsListView.BeginUpdate();
            _itemsListView.Items.Clear();
            foreach (object item in _allItems.Where(x => search.Length == 0 || GetName(x).IndexOf(search, StringComparison.OrdinalIgnoreCase) >= 0))
            {
                _itemsListView.Items.Add(new ListViewItem(GetName(item)) { Tag = item, Checked = _checkedItems.Contains(item) });
            }
            _itemsListView.EndUpdate();
            _filling = false;
        }

        private void OnItemChecked(object sender, ItemCheckedEventArgs e)
        {
            if (_filling)
                return;
            if (e.Item.Checked)
                _checkedItems.Add(e.Item.Tag);
            else
                _checkedItems.Remove(e.Item.Tag);
        }

        private static string GetName(object item)
        {
            if (item is UserWithGroups user)
                return Utilities.FormatUserName(user);
            if (item is Practice practice)
                return practice.Name;
            return ((Enterprise)item).Name;
        }

        private static string GetId(object item)
        {
            if (item is UserWithGroups user)
                return user.UserId.ToString();
            if (item is Practice practice)
                return practice.Id;
            return ((Enterprise)item).Id;
        }
    }
}
