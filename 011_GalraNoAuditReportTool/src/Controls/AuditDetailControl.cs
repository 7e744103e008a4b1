/*
 * Shows one audit record as a tree. It reflects over a data object's readable properties, adds an
 * optional tampered-flag row, and appends a "Data Trail" branch whose entries are filtered by the
 * search box. DisplayAudit stores the data object, trail and flag in fields so that later search
 * edits and the clear button can rebuild the tree from the same input. Every rebuild goes through
 * UpdateAuditDetails, which calls Clear first and then recurses through AddDataToControl. The
 * TreeListViewExtended subclass opens a modal viewer when a New Value, Old Value or Description
 * row is double-clicked.
 */
using GalraNo.AuditReportTool.Common;
using GalraNo.AuditReportTool.Model.Extensions;
using GalraNo.AuditReportTool.WPF;
using GalraNo.Contract.Audit.Common;
using GalraNo.Controls.TreeView.TreeList;
using GalraNo.Core;
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Reflection;
using System.Windows.Forms;

namespace GalraNo.AuditReportTool.Controls
{
    public partial class AuditDetailControl : UserControl
    {
        /// <summary>
        /// Kept as a field so Clear can hide this third column again on every rebuild. Every node
        /// fills it with string.Empty.
        /// </summary>
        private TreeListColumn _oldValueColumn;

        /// <summary>
        /// The last arguments given to DisplayAudit. Search changes and the clear button re-render
        /// from these, so a filtered view always starts from the full stored trail.
        /// </summary>
        private object Data;
        private DataTrail[] DataTrail;
        private bool? IsTampered;
        private int _previousWith = -1;
        /// <summary>
        /// Must equal the Text the designer gives the search box. Every check compares against this
        /// to tell the placeholder apart from a real search term.
        /// </summary>
        private const string defaultSearchText = "Start typing here to search";
        public AuditDetailControl()
        {
            // Must run before SetupDisplayControl, which configures the tree control that
            // InitializeComponent creates.
            InitializeComponent();

            SetupDisplayControl();
        }
        
        protected override void OnResize(EventArgs e)
        {
            try
            {
                base.OnResize(e);

                // Forces a repaint so the gradient background is redrawn across the new client
                // size. Exceptions during resize are swallowed.
                Invalidate();
            }
            catch (Exception)
            {
            }
        }

        protected override void OnPaintBackground(PaintEventArgs e)
        {
            try
            {
                // A transparent BackColor falls back to normal painting. Any other colour is
                // replaced by a vertical gradient between the two GlobalSettings colours.
                if (BackColor == Color.Transparent)
                {
                    base.OnPaintBackground(e);
                    return;
                }

                using (LinearGradientBrush lBrush = new LinearGradientBrush(ClientRectangle, GlobalSettings.FormBeginColor, GlobalSettings.FormEndColor, System.Drawing.Drawing2D.LinearGradientMode.Vertical))
                    e.Graphics.FillRectangle(lBrush, ClientRectangle);
            }
            catch (Exception)
            {
            }
        }

        private void OnControlLoad(object sender, EventArgs e)
        {
            try
            {
                // Also removes the two sample rows that the designer puts in the hidden list view.
                Clear();
            }
            catch (Exception exc)
            {
                ErrorHandler.HandleException(exc, "Failed to load audit detail view control.");
            }
        }

        /// <summary>
        /// Column order matters: each node's SetData array is read by position as name, value, old
        /// value. Nodes are cleared, but existing columns are not, before the three columns are
        /// added.
        /// </summary>
        public void SetupDisplayControl()
        {
            try
            {
                _auditDisplayControl.Nodes.Clear();

                _auditDisplayControl.RowOptions.ShowHeader = false;
                _auditDisplayControl.RowOptions.ItemHeight = 17;
                _auditDisplayControl.ViewOptions.ShowGridLines = false;
                _auditDisplayControl.ViewOptions.BorderStyle = BorderStyle.FixedSingle;

                // create column for attribute name [with class type applied]
                TreeListColumn lNameColumn = new TreeListColumn("Name", "Name", 250);

                // create column for attribute value
                TreeListColumn lValueColumn = new TreeListColumn("Value", "Value", 300);

                // create column for attribute old value
                _oldValueColumn = new TreeListColumn("OldValue", "Old Value", 300);
                // A VisibleIndex of -1 keeps the column defined but not shown.
                _oldValueColumn.VisibleIndex = -1; // Set the initial visible state to hidden
                _oldValueColumn.CellFormat.ForeColor = Color.Blue;

                // bold name column (to differ from value)
                lNameColumn.CellFormat.Font = new System.Drawing.Font(_auditDisplayControl.Font, System.Drawing.FontStyle.Bold);

                // add columns to control
                _auditDisplayControl.Columns.AddRange(new TreeListColumn[] { lNameColumn, lValueColumn, _oldValueColumn });
            }
            catch (Exception lEx)
            {
                throw new Exception("Fail to setup audit display control.", lEx);
            }
        }

        #region Display

        /// <summary>
        /// Resets the tree, the list view and the title, but leaves the search box alone, so a
        /// search-driven rebuild keeps its filter.
        /// </summary>
        public void Clear()
        {
            _auditDisplayListView.Items.Clear();
            _auditDisplayControl.Nodes.Clear();
            _previousWith = _oldValueColumn.Width;
            _oldValueColumn.VisibleIndex = -1; // Set the initial visible state to hidden
            _titleLabel.Text = "Audit Detail";
        }

        private async void txtDataTrailSearch_TextChanged(object sender, System.EventArgs e)
        {
            // ClearDataTrailSearchText writes the placeholder, which raises TextChanged. This
            // return stops that write from causing a second rebuild.
            if (txtDataTrailSearch.Text == defaultSearchText)
            {
                return;
            }
            // Rebuilds only when the awaited GetIdle(500) returns true. The rebuild uses the
            // stored fields, not new input.
            if (await txtDataTrailSearch.GetIdle(500))
            {
                UpdateAuditDetails(this.Data, this.DataTrail, this.IsTampered);
            }
        }

        private void txtDataTrailSearch_KeyPress(object sender, System.Windows.Forms.KeyPressEventArgs e)
        {
            // Any key press shows the clear button. Only ClearDataTrailSearchText hides it again.
            btnDataTrailSearchClear.Visible = true;
        }

        private void btnDataTrailSearchClear_Click(object sender, System.EventArgs e)
        {
            // Restoring the placeholder first makes SearchDataTrail pass the trail through
            // unfiltered on the rebuild that follows.
            ClearDataTrailSearchText();
            UpdateAuditDetails(Data, DataTrail, IsTampered);
        }

        private void txtDataTrailSearch_Enter(object sender, System.EventArgs e)
        {
            // Removes the grey placeholder on focus so the user types into an empty, black-text
            // box.
            if (txtDataTrailSearch.Text == defaultSearchText)
            {
                txtDataTrailSearch.Text = "";
                txtDataTrailSearch.ForeColor = Color.Black;
            }
        }

        private void txtDataTrailSearch_Leave(object sender, System.EventArgs e)
        {
            // A box left empty or whitespace-only gets the placeholder back.
            if (string.IsNullOrWhiteSpace(txtDataTrailSearch.Text))
            {
                ClearDataTrailSearchText();
            }
        }

        /// <summary>
        /// Returns the input array itself when the box is blank or shows the placeholder. Otherwise
        /// it returns a new array of matching entries, keeping their original order. If filtering
        /// throws, it falls back to the unfiltered input.
        /// </summary>
        private DataTrail[] SearchDataTrail(DataTrail[] dataTrails)
        {
            try
            {
                if (!string.IsNullOrWhiteSpace(txtDataTrailSearch.Text) && txtDataTrailSearch.Text != defaultSearchText)
                {
                    // Trimming means " addr " searches for "addr".
                    var searchText = txtDataTrailSearch.Text.Trim();
                    var filteredDataTrail = new List<DataTrail>();
                    dataTrails.ForEach(x =>
                    {
                        // Case-insensitive substring match on any of five fields, e.g. "addr"
                        // keeps an entry whose Field is "Address". A null field counts as no
                        // match.
                        if (x.Location?.IndexOf(searchText, StringComparison.OrdinalIgnoreCase) >= 0 ||
                              x.Field?.IndexOf(searchText, StringComparison.OrdinalIgnoreCase) >= 0 ||
                              x.OldValue?.IndexOf(searchText, StringComparison.OrdinalIgnoreCase) >= 0 ||
                              x.NewValue?.IndexOf(searchText, StringComparison.OrdinalIgnoreCase) >= 0 ||
                              x.Description?.IndexOf(searchText, StringComparison.OrdinalIgnoreCase) >= 0
                              )
                        {
                            filteredDataTrail.Add(x);
                        }
                    });
                    return filteredDataTrail.ToArray();
                }
                else
                {
                    return dataTrails;
                }
            }
            catch (Exception)
            {
                return dataTrails;
            }
        }

        public void DisplayAudit(object data, DataTrail[] dataTrail, bool? isTampered)
        {
            this.Data = data;
            this.DataTrail = dataTrail;
            this.IsTampered = isTampered;

            // A newly displayed record always starts unfiltered, with the clear button hidden.
            ClearDataTrailSearchText();
            UpdateAuditDetails(data, dataTrail, isTampered);
        }

        private void UpdateAuditDetails(object data, DataTrail[] dataTrail, bool? isTampered)
        {
            try
            {
                Clear();

                // With all three inputs null, the control is left empty with the title "Audit
                // Detail".
                if (data == null && dataTrail == null && isTampered == null)
                    return;

                // Suspends redraw while the nodes are built. EndUpdate is also called in the catch
                // so that a failure does not leave the control suspended before the wrapped
                // exception is rethrown.
                _auditDisplayControl.BeginUpdate();
                AddDataToControl(data, null, dataTrail, isTampered);
                _auditDisplayControl.EndUpdate();
            }
            catch (Exception exc)
            {
                _auditDisplayControl.EndUpdate();
                throw new Exception("Failed to setup display control.", exc);
            }
        }

        private void ClearDataTrailSearchText()
        {
            txtDataTrailSearch.Text = defaultSearchText;
            txtDataTrailSearch.ForeColor = Color.Silver;
            btnDataTrailSearchClear.Visible = false;
        }

        /// <summary>
        /// Add Data To Control
        /// </summary>
        /// <param name="data"></param>
        /// <param name="rootNode"></param>
        public void AddDataToControl(object data, TreeList.Node rootNode, DataTrail[] dataTrailItems, bool? isTampered)
        {
            // Recursive: top-level calls pass a null rootNode, so rows go to the control's top
            // level. Array elements are added under their array's node. Recursive calls pass null
            // for the trail and the flag.
            if (null != data)
            {
                PropertyInfo[] properties = data.GetType().GetProperties();
                if (null == properties)
                    return;

                string strCategory = string.Empty;
                // A property named IsRecordTampered (any case) is shown first. Its displayed value
                // comes from the isTampered argument, not from the property itself.
                var propertyInfo = new List<PropertyInfo>(properties).Find(p => p.Name.ToUpper() == ("ISRECORDTAMPERED"));
                if (propertyInfo != null)
                {
                    TreeList.Node lNodeChild1 = new TreeList.Node();
                    var value = propertyInfo.GetValue(data, null);
                    lNodeChild1.SetData(new object[] { Utilities.SpaceSentence(propertyInfo.Name), Utilities.AutoFormatValueTypes(propertyInfo.Name, isTampered), string.Empty });
                    // The row turns red only when the property holds a bool and the isTampered
                    // argument is true.
                    if (value is bool && (bool)isTampered)
                        lNodeChild1.Format = new TreeList.TextFormatting() { ForeColor = Color.Red };
                    _auditDisplayControl.Nodes.Add(lNodeChild1);
                }

                foreach (PropertyInfo pi in properties)
                {
                    // expected behavior, only deal with those that can be read
                    if (pi.CanRead == false)
                        continue;

                    // A property is skipped when its text form is empty, equals Guid.Empty's text,
                    // or equals DateTime.MinValue's text. A string holding the all-zero GUID text
                    // is therefore skipped too.
                    Object value = pi.GetValue(data, null);
                    // continue if prop isn't set
                    if ((value == null) || (value.ToString() == string.Empty) ||
                        (value.ToString() == System.Guid.Empty.ToString()) ||
                        (value.ToString().CompareTo(System.DateTime.MinValue.ToString()) == 0))
                        continue;
                    // continue if prop is EventID and EventID doesn't need to be displayed for diagnosis.
                    // continue if prop is Details and Details doesn't need to be displayed for diagnosis.
                    // continue if prop is ExtensionData and ExtensionData doesn't need to be displayed for diagnosis.
                    if (pi.Name.ToUpper() == "EVENTID" || pi.Name.ToUpper() == "DETAILS" || pi.Name.ToUpper() == "EXTENSIONDATA")
                        continue;

                    // The category only affects an Action property that comes later in
                    // GetProperties order.
                    if (pi.Name.ToUpper() == "CATEGORY")
                    {
                        strCategory = value.ToString();
                    }

                    // array - add as child to parent with siblings of array 'properties'
                    if (pi.PropertyType.IsArray)
                    {
                        TreeList.Node lNodeChild1 = new TreeList.Node();
                        // The count is the raw array length, taken before any element's rows are
                        // built.
                        lNodeChild1.SetData(new object[] { Utilities.SpaceSentence(pi.Name) , "(Count " + (value as Array).Length + ")", string.Empty});

                        if (rootNode == null)
                            _auditDisplayControl.Nodes.Add(lNodeChild1);
                        else
                            rootNode.Nodes.Add(lNodeChild1);

                        // populate children within array
                        foreach (object child in (value as Array))
                            AddDataToControl(child, lNodeChild1, null, null);

                        // An array whose elements produced no rows is removed from the top-level
                        // node collection.
                        if (lNodeChild1.Nodes.Count == 0)
                        {
                            _auditDisplayControl.Nodes.Remove(lNodeChild1);
                        }
                    }
                    else
                    {
                        try
                        {
                            // handle event type eg: input 'created patient information' should be 'patient information' as 'created' is already contained within category
                            if (pi.Name.ToUpper() == "ACTION" && strCategory != string.Empty)
                            {
                                // Example: Category "Created" and Action "Created Patient
                                // Information" give " Patient Information", leading space kept.
                                // Replace is case-sensitive, so "created patient information"
                                // stays unchanged.
                                value = value.ToString().Replace(strCategory, string.Empty);
                            }
                        }
                        catch (Exception)
                        {
                        }

                        // non-array, single add as child [name/type/value] to parent with siblings of array 'properties'
                        TreeList.Node lNodeChild1 = new TreeList.Node();
                        lNodeChild1.SetData(new object[] { Utilities.SpaceSentence(pi.Name), Utilities.AutoFormatValueTypes(pi.Name, value), string.Empty });

                        // Skipped here because the tampered row was already added at the top.
                        if (pi.Name.ToUpper() != "ISRECORDTAMPERED")
                        {
                            if (rootNode == null)
                                _auditDisplayControl.Nodes.Add(lNodeChild1);
                            else
                                rootNode.Nodes.Add(lNodeChild1);
                        }
                    }
                }
            }
            // With no data object but a known flag, a single "Is Record Tampered" row is added at
            // the top level, red when the flag is true.
            if (data == null && isTampered != null)
            {
                TreeList.Node lNodeChild1 = new TreeList.Node();
                
                lNodeChild1.SetData(new object[] { Utilities.SpaceSentence("Is Record Tampered"), Utilities.AutoFormatValueTypes("Is Record Tampered", isTampered), string.Empty });
                if((bool)isTampered)
                        lNodeChild1.Format = new TreeList.TextFormatting() { ForeColor = Color.Red };
                _auditDisplayControl.Nodes.Add(lNodeChild1);
            }
            if (null != dataTrailItems)
            {
                // The trail branch goes after the object's own rows, under the same parent.
                DisplayDataTrail(rootNode, dataTrailItems);
            }
        }

        private void DisplayDataTrail(TreeList.Node rootNode, DataTrail[] dataArray)
        {
            try
            {
                // An absent or empty trail adds no branch. A search that matches nothing still
                // shows a "(Count 0)" branch.
                if (null == dataArray || dataArray.Length == 0)
                    return;

                dataArray = SearchDataTrail(dataArray);

                TreeList.Node lDataTrailNode = new TreeList.Node();
                lDataTrailNode.SetData(new object[] { Utilities.SpaceSentence("Data Trail"), "(Count " + (dataArray.Length) + ")", string.Empty });

                // allow double click on value column node to expand a dataviwer
                _titleLabel.Text = "Audit Detail -- (Double Click Data Trail Value to Expand)";

                if (rootNode == null)
                    _auditDisplayControl.Nodes.Add(lDataTrailNode);
                else
                    rootNode.Nodes.Add(lDataTrailNode);

                // Each entry's properties are added as direct children of the Data Trail node, one
                // entry after another, with no node per entry.
                foreach (object child in dataArray)
                    AddDataToControl(child, lDataTrailNode, null, null);

                //Auto expand node if search text not empty
                if (txtDataTrailSearch.Text != defaultSearchText && lDataTrailNode?.Nodes?.Count > 0)
                {
                    lDataTrailNode.ExpandAll();
                }
            }
            catch (Exception exc)
            {
                throw new Exception("Failed to show audit data trail information.", exc);
            }
        }

        private ListViewItem CreateItemForControl(string title, object value)
        {
            // Throws if value is null, because ToString is called on it.
            ListViewItem lItem = new ListViewItem(new string[] { title, value.ToString() });
            lItem.UseItemStyleForSubItems = false;
            lItem.Font = new System.Drawing.Font(_auditDisplayListView.Font, System.Drawing.FontStyle.Bold);

            // set background to previous items, but opposite
            Color lColor = (_auditDisplayListView.Items.Count % 2 == 0) ? _auditDisplayListView.BackColor : GlobalSettings.ListAlternateColor;
            lItem.BackColor = lColor;
            // The sub-item needs its own colour because UseItemStyleForSubItems is false.
            lItem.SubItems[1].BackColor = lColor;

            return lItem;
        }
        #endregion
    }

    /// <summary>
    /// One viewer dialog is created per control and reused for every double-click.
    /// </summary>
    public class TreeListViewExtended: TreeListView
    {
        private DataTrailDataViewer dataTrailViewer = new DataTrailDataViewer();
        public string dataTrailNodeName { get; set; }
        public string dataTrailNodeData { get; set; }

        protected override void OnMouseDoubleClick(MouseEventArgs e)
        {
            // get xy, set point
            Point lPoint = new Point(e.X, e.Y);
               
            // based on xy get node
            TreeList.Node lTreeListNode = CalcHitNode(lPoint);   
            // Both properties are updated for any row that is hit, including rows that then open
            // no dialog.
            if (lTreeListNode != null)
            {   
                // column 0 holds the name, column 1 the value
                dataTrailNodeName = lTreeListNode[0].ToString();
                dataTrailNodeData = lTreeListNode[1].ToString();

                // Matches the displayed name text exactly, so only rows labelled New Value, Old
                // Value or Description open the viewer.
                if(dataTrailNodeName != "New Value" && dataTrailNodeName != "Old Value" && dataTrailNodeName != "Description")
                {
                    return;
                }

                dataTrailViewer.setDataLabel(dataTrailNodeName);
                dataTrailViewer.setDataValue(dataTrailNodeData);
                // Modal: the tree stays blocked until the viewer is closed.
                dataTrailViewer.ShowDialog();
            }
        }
    }

}
