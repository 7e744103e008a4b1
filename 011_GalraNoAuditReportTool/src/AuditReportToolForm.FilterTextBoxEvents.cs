/*
 * Drives two parts of the audit report form: the search box that filters the actions tree, and the
 * semicolon-separated filter text boxes for enterprises, practices, users, persons and encounters.
 * Each change to the action search rebuilds the tree from clones of the cached tree, then prunes
 * entries that do not match. The filter boxes are effectively read-only. KeyDown decides per key
 * whether to block it through the shared blockedKey flag, and KeyPress and KeyUp then honour that
 * flag. Entering a box stores it in filterTextBox, which the context menu's Opening and Click
 * handlers read. The per-box undo stack counts decide whether Undo is offered.
 */
using GalraNo.AuditReportTool.Common;
using GalraNo.Core.Logging;
using System;
using System.Collections.Generic;

namespace GalraNo.AuditReportTool
{
    public partial class AuditReportToolForm : System.Windows.Forms.Form
    {
        #region Control Event Handlers

        #region actionsTreeView
        /// <summary>
        /// Rebuilds the actions tree from the cached full tree on every text change, then keeps
        /// only matching categories and children and updates the no-records label.
        /// </summary>
        private void txtActionsSearch_TextChanged(object sender, EventArgs e)
        {
            // When no search has been applied and the box holds the placeholder or blank text, the
            // tree is already unfiltered, so the rebuild is skipped.
            if (string.IsNullOrWhiteSpace(previousActionSearch))
            {
                if (txtActionsSearch.Text == defaultSearchText || string.IsNullOrWhiteSpace(txtActionsSearch.Text))
                {
                    return;
                }
            }

            //Function called when text is changes in Actions Search TextBox
            btnActionsSearchClear.Visible = true;

            previousActionSearch = txtActionsSearch.Text;

            // Redrawing is suspended until EndUpdate so the many node removals and additions below
            // repaint only once.
            treeViewActions.BeginUpdate();
            int treeCount = treeViewActions.Nodes.Count;
            // Clearing from the last index keeps the remaining indexes valid while nodes are
            // removed.
            for (int i = treeCount - 1; i > -1; i--)
            {
                treeViewActions.Nodes.RemoveAt(i);
            }

            // Looping through all the categories in audit adapters
            foreach (System.Windows.Forms.TreeNode _nodeCategory in _fieldsTreeCache.Nodes)
            {
                // Clones are added so that pruning never touches _fieldsTreeCache, which must keep
                // the full tree for the next search.
                treeViewActions.Nodes.Add((System.Windows.Forms.TreeNode)_nodeCategory.Clone());
            }

            treeCount = treeViewActions.Nodes.Count;

            if (txtActionsSearch.Text != defaultSearchText
                && txtActionsSearch.Text != string.Empty)
            {
                // Both sides are upper-cased, so matching ignores case. Whitespace-only text
                // passes the check above but trims to an empty criterion, and Contains("") matches
                // every node, so nothing is pruned.
                string searchCriteria = txtActionsSearch.Text.Trim().ToUpper();

                // Runs in reverse so that removing a category does not shift categories not yet
                // visited. A category whose own text matches keeps all its children.
                for (int i = treeCount - 1; i > -1; i--)
                {
                    if (!treeViewActions.Nodes[i].Text.ToUpper().Contains(searchCriteria))
                    {
                        // Example: search "log" becomes "LOG". Under category "Security" with
                        // children "Login", "Logout" and "Export", only "Export" is removed. If
                        // both remaining children are checked, the category becomes checked.
                        int childcount = treeViewActions.Nodes[i].GetNodeCount(true);
                        int checkedChild = 0;
                        int unCheckedChild = 0;

                        for (int j = childcount - 1; j > -1; j--)
                        {
                            if (!treeViewActions.Nodes[i].Nodes[j].Text.ToUpper().Contains(searchCriteria))
                            {
                                treeViewActions.Nodes[i].Nodes.Remove(treeViewActions.Nodes[i].Nodes[j]);
                            }
                            else
                            {
                                if (treeViewActions.Nodes[i].Nodes[j].Checked)
                                {
                                    checkedChild = checkedChild + 1;
                                }
                                else
                                {
                                    unCheckedChild = unCheckedChild + 1;
                                }
                            }
                        }

                        // A non-matching category with no matching children is dropped entirely.
                        if (treeViewActions.Nodes[i].Nodes.Count == 0)
                        {
                            treeViewActions.Nodes.Remove(treeViewActions.Nodes[i]);
                        }
                        else
                        {
                            // The category is checked only when every surviving child is checked.
                            // Mixed or all-unchecked results leave the cloned state as it was.
                            if (checkedChild != 0 && unCheckedChild == 0)
                            {
                                treeViewActions.Nodes[i].Checked = true;
                            }
                        }
                    }
                }
            }

            treeViewActions.EndUpdate();

            // Expansion happens only while a real search is active, so clearing the search leaves
            // the rebuilt tree collapsed as cloned.
            if (txtActionsSearch.Text != defaultSearchText
                && !string.IsNullOrWhiteSpace(txtActionsSearch.Text))
            {
                treeViewActions.ExpandAll();
            }

            #region When all the records are removed shows the no records label

            // GetNodeCount(true) counts nodes at every level, so the label shows only when the
            // tree is completely empty.
            if (treeViewActions.GetNodeCount(true) <= 0)
            {
                lblNoRecordsFound.Visible = true;
            }
            else
            {
                lblNoRecordsFound.Visible = false;
            }

            #endregion
        }
        #endregion
        #region Encounter
        /// <summary>
        /// Opens the encounter lookup as a modal dialog owned by this form, which is also passed to
        /// the lookup's constructor. Errors go to the shared error handler.
        /// </summary>
        private void btnEncoutersFiltersSelect_Click(object sender, EventArgs e)
        {
            try
            {
                System.Reflection.MethodBase mth = System.Reflection.MethodBase.GetCurrentMethod();
                Logger.Info("Start of call to " + mth.DeclaringType.Namespace + "." + mth.Name + " " + " - Searching encounters.");
                // Encounter undo history is discarded before a new selection is made.
                ResetUndoStack(txtEncounters.Name);
                Controls.EncounterLookup encounterSearch =
                    new Controls.EncounterLookup(this) { StartPosition = System.Windows.Forms.FormStartPosition.CenterParent };
                encounterSearch.ShowDialog(this);                
            }
            catch (System.Exception ex)
            {
                ErrorHandler.HandleException(ex, "Failed to select encounter(s).");
            }
        }
        private void btnEncouterClose_Click(object sender, EventArgs e)
        {
            // Short-circuit evaluation means the confirmation box appears only when the encounter
            // filter has text.
            if (txtEncounters.Text.Length > 0 &&
                System.Windows.Forms.MessageBox.Show("Proceed with clearing the Encounter Filter?",
                                                "Clear Encounter Filter", System.Windows.Forms.MessageBoxButtons.YesNo) ==
                System.Windows.Forms.DialogResult.Yes)
            {
                ResetUndoStack(txtEncounters.Name);
                this.txtEncounters.Text = string.Empty;
                lblEncounterBreadcrumb.Text = "Encounter: [None]";
                // Both the selected list and the cache are reset. The selection becomes null,
                // while the cache becomes a new empty list.
                _selectedEncounters = null;
                this.selectedEncounterCache = new List<Encounter>();
                // The tooltip is set to the now-empty filter text.
                filterToolTip.SetToolTip(lblEncounterBreadcrumb, this.txtEncounters.Text);
            }
        }
        #endregion
        #region Context menu events
        /// <summary>
        /// A left click selects the whole record around the caret; see SelectTextBoxText.
        /// </summary>
        private void FilterTextBox_MouseClick(object sender, System.Windows.Forms.MouseEventArgs e)
        {
            try
            {
                System.Windows.Forms.TextBox textBox = (System.Windows.Forms.TextBox)sender;
                // This checks the filterTextBox field set on Enter, not the sender. An empty strip
                // assigned on Enter while the multiple-delete list was visible is replaced here
                // with the full menu.
                if (filterTextBox.ContextMenuStrip.Items.Count == 0)
                {
                    CreateContextMenu(filterTextBox);
                }
                this.SelectTextBoxText(textBox);
            }
            catch (System.Exception ex)
            {
                ErrorHandler.HandleException(ex, "Error occured while selecting the record ");
            }
        }
        /// <summary>
        /// Cancels the selection a double click would make, putting the caret back at the position
        /// SelectTextBoxText saved in cursorIndex.
        /// </summary>
        private void FilterTextBox_MouseDoubleClick(object sender, System.Windows.Forms.MouseEventArgs e)
        {
            try
            {
                System.Windows.Forms.TextBox textBox = (System.Windows.Forms.TextBox)sender;
                textBox.SelectionStart = cursorIndex;
                textBox.SelectionLength = 0;
            }
            catch (System.Exception ex)
            {
                ErrorHandler.HandleException(ex, "One or more errors occurred");
            }
        }
        #endregion

        #region FilterTextBox events
        /// <summary>
        /// This event is to enable and disable the ContextMenu for focus.
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void FilterTextbox_Enter(object sender, EventArgs e)
        {
            try
            {
                // filterTextBox is shared state. MenuStrip_Opening, MenuItem_Click and MouseClick
                // all act on whichever box was entered last.
                filterTextBox = (System.Windows.Forms.TextBox)sender;

                if (!lstvDeleteMultiple.Visible)
                {
                    // If the Filters are visible enable the context menu
                    CreateContextMenu(filterTextBox);
                }
                else
                {
                    // A strip with no items means a right click shows nothing while the
                    // multiple-delete list is visible.
                    filterTextBox.ContextMenuStrip = new System.Windows.Forms.ContextMenuStrip();
                }
            }
            catch (System.Exception ex)
            {
                ErrorHandler.HandleException(ex, "One or more errors occurred");
            }
        }
        /// <summary>
        /// KeyDown runs before KeyPress, so a key blocked there never inserts its character.
        /// </summary>
        private void FilterTextBox_KeyPress(object sender, System.Windows.Forms.KeyPressEventArgs e)
        {
            try
            {
                if (this.blockedKey == true)
                {
                    //If the blocked key is true then marks the key event to the handled.(i.e we cancel that event)
                    e.Handled = true;
                }
            }
            catch (System.Exception ex)
            {
                ErrorHandler.HandleException(ex, "One or more errors occurred");
            }
        }
        /// <summary>
        /// Skips the clean-up and breadcrumb refresh for keys that KeyDown blocked.
        /// </summary>
        private void FilterTextBox_KeyUp(object sender, System.Windows.Forms.KeyEventArgs e)
        {
            try
            {
                if (this.blockedKey == true)
                {
                    //If the blocked key is true then marks the key event to the handled.(i.e we cancel that event)
                    e.Handled = true;
                    return;
                }

                System.Windows.Forms.TextBox textBox = (System.Windows.Forms.TextBox)sender;
                //First key stroke (i.e. if the field was blank) will add a space in front of the text resulting in 
                //an undo level getting used. These lines remove it if it exists
                if (textBox.Text.StartsWith(" "))
                {
                    textBox.Text = textBox.Text.Remove(0, 1);
                }

                // Rebuilds the breadcrumb text from the box's current contents after an allowed
                // edit.
                this.RefreshBreadcrumb(null);
            }
            catch (System.Exception ex)
            {
                ErrorHandler.HandleException(ex, "One or more errors occurred");
            }
        }
        #endregion

        #region Private Methods
        #region Context menu 
        /// <summary>
        /// Saves the caret in cursorIndex and selects the record containing it, up to and including
        /// its trailing ";". Example: for "A;B;C;" with the caret at 2, the next separator is at 3
        /// and the walk ends with startIndex 1, giving SelectionStart 2 and length 2, which selects
        /// "B;".
        /// </summary>
        private void SelectTextBoxText(System.Windows.Forms.TextBox txtControl)
        {
            try
            {
                string textBoxString = txtControl.Text.Trim();
                int position = cursorIndex = txtControl.SelectionStart;

                // position + 1 > Length means the caret is at the end of the text, where there is
                // no record to select.
                if (string.IsNullOrEmpty(textBoxString)
                   || position + 1 > txtControl.Text.Length)
                {
                    return;
                }

                int startIndex = -1;
                int endIndex = 0;

                // The end of the selection is the next separator at or after the caret; if there
                // is none nothing is selected.
                int nextSeparatorIndex = textBoxString.IndexOf(";", position);
                if (nextSeparatorIndex < 0)
                {
                    return;
                }

                // Walks separator positions from the start until one lies at or after the caret.
                // startIndex is left on the separator before the caret's record, or -1 when the
                // caret is in the first record.
                while (position > endIndex)
                {
                    startIndex = endIndex;
                    endIndex = textBoxString.IndexOf(";", endIndex + 1);
                }

                // A startIndex of 0 means the text start was reached rather than a separator, so
                // it becomes -1. This lets the first record be selected from index 0. Example:
                // caret 1 in "A;B;" gives start 0 and length 2.
                startIndex = startIndex == 0 ? startIndex - 1 : startIndex;

                txtControl.SelectionStart = startIndex + 1;
                // The length spans from just after the previous separator through the next
                // separator, so the ";" is included.
                txtControl.SelectionLength = (nextSeparatorIndex) - (startIndex);
            }
            catch (Exception)
            {

                throw;
            }
        }
        /// <summary>
        /// Builds the filter box menu. MenuStrip_Opening enables items by index (0 Undo, 1 Copy, 2
        /// Remove, 3 Remove Multiple), so this order must stay in step with it. MenuItem_Click
        /// dispatches on the same texts.
        /// </summary>
        private void CreateContextMenu(object textBox)
        {
            try
            {
                System.Windows.Forms.ContextMenuStrip contextMenuStrip = new System.Windows.Forms.ContextMenuStrip();
                contextMenuStrip.Opening += new System.ComponentModel.CancelEventHandler(MenuStrip_Opening);
                System.Windows.Forms.ToolStripMenuItem toolStripMenuItem = null;
                List<string> lstMenuStrip = new List<string>();
                lstMenuStrip.Add("Undo");
                lstMenuStrip.Add("Copy");
                lstMenuStrip.Add("Remove");
                lstMenuStrip.Add("Remove Multiple");
                foreach (string item in lstMenuStrip)
                {
                    toolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem(item);
                    contextMenuStrip.Name = item;
                    contextMenuStrip.Items.Add(toolStripMenuItem);
                    toolStripMenuItem.Click += new EventHandler(MenuItem_Click);
                }
                // dynamic resolves the ContextMenuStrip property at run time, so any object
                // exposing that property can be passed.
                dynamic dynamicTB = textBox;
                dynamicTB.ContextMenuStrip = contextMenuStrip;
            }
            catch (Exception)
            {
                throw;
            }
        }
        /// <summary>
        /// Enables or disables the four menu items by index for the active filter box, just before
        /// the menu is shown.
        /// </summary>
        private void MenuStrip_Opening(object sender, System.EventArgs e)
        {
            try
            {
                System.Windows.Forms.ContextMenuStrip cntxtStrip = (System.Windows.Forms.ContextMenuStrip)sender;
                bool deleteMultipleFlag = true;
                int stackCount = 0;

                // Picks the undo stack count for the active box. For any other box the handler
                // returns early and leaves the items' Enabled states as they were.
                if (filterTextBox.Name == this.txtEnterprises.Name)
                {
                    stackCount = txtEnterprisesStackCount;
                }
                else if (filterTextBox.Name == this.txtPractices.Name)
                {
                    stackCount = txtPracticesStackCount;
                }
                else if (filterTextBox.Name == this.txtUsers.Name)
                {
                    stackCount = txtUsersStackCount;
                }
                else if (filterTextBox.Name == this.txtPersons.Name)
                {
                    stackCount = txtPersonsStackCount;
                }
                else if (filterTextBox.Name == this.txtEncounters.Name)
                {
                    stackCount = txtEncountersStackCount;
                }
                else
                {
                    return;
                }

                string[] selectedRecords = filterTextBox.SelectedText.Split(new char[] { ';' }, StringSplitOptions.RemoveEmptyEntries);

                // Remove is offered only when the selection holds exactly one non-empty record and
                // a ";". For example, "B;" allows it, but "A;B;" and "B" do not.
                if (selectedRecords.Length != 1 || filterTextBox.SelectedText.IndexOf(";") < 0)
                {
                    deleteMultipleFlag = false;
                }

                if (filterTextBox.SelectedText.Length > 0)
                {
                    cntxtStrip.Items[1].Enabled = true;  //Enabling 'Copy' option
                    cntxtStrip.Items[2].Enabled = deleteMultipleFlag;
                }
                else
                {
                    cntxtStrip.Items[1].Enabled = false;
                    cntxtStrip.Items[2].Enabled = false;
                }

                // Undo is offered only when the active box has at least one recorded undo step.
                if (stackCount > 0)
                {
                    cntxtStrip.Items[0].Enabled = true;//Enabling the Undo option
                }
                else
                {
                    cntxtStrip.Items[0].Enabled = false;
                }

                if (string.IsNullOrEmpty(filterTextBox.Text))
                {
                    cntxtStrip.Items[3].Enabled = false;//Disabling 'Remove Multiple' option
                }
                else
                {
                    cntxtStrip.Items[3].Enabled = true;//Enabling 'Remove Multiple' option                
                }
            }
            catch (System.Exception ex)
            {
                ErrorHandler.HandleException(ex, "One or more errors occurred");
            }
        }
        /// <summary>
        /// Sets the named box's undo count to zero and replaces both of its undo buffers with new
        /// 100-slot arrays. A name matching none of the five boxes changes nothing.
        /// </summary>
        private void ResetUndoStack(string filterType)
        {
            try
            {
                if (filterType == this.txtEnterprises.Name)
                {
                    this.txtEnterprisesStackCount = 0;
                    this._UndotxtEnterprises = new object[100];
                    this._listUndotxtEnterprises = new object[100];
                }
                else if (filterType == this.txtPractices.Name)
                {
                    this.txtPracticesStackCount = 0;
                    this._UndotxtPractices = new object[100];
                    this._listUndotxtPractices = new object[100];
                }
                else if (filterType == this.txtUsers.Name)
                {
                    this.txtUsersStackCount = 0;
                    this._UndotxtUsers = new object[100];
                    this._listUndotxtUsers = new object[100];
                }
                else if (filterType == this.txtPersons.Name)
                {
                    this.txtPersonsStackCount = 0;
                    this._UndotxtPersons = new object[100];
                    this._listUndotxtPersons = new object[100];
                }
                else if (filterType == this.txtEncounters.Name)
                {
                    this.txtEncountersStackCount = 0;
                    this._UndotxtEncounters = new object[100];
                    this._listUndotxtEncounters = new object[100];
                }
            }
            catch (System.Exception ex)
            {
                ErrorHandler.HandleException(ex, "Error occured while selecting the record ");
            }
        } 

        /// <summary>
        /// Decides per key whether the filter box may act on it, recording the decision in
        /// blockedKey for KeyPress and KeyUp.
        /// </summary>
        private void FilterTextBox_KeyDown(object sender, System.Windows.Forms.KeyEventArgs e)
        {
            try
            {
                System.Windows.Forms.TextBox textBox = (System.Windows.Forms.TextBox)sender;
                // The flag is cleared on every key down, so only this key's outcome applies.
                blockedKey = false;

                if (e.Modifiers == System.Windows.Forms.Keys.Control && e.KeyCode == System.Windows.Forms.Keys.Z)
                {
                    UndoOperation();
                    blockedKey = true;
                    return;
                }

                // An empty box blocks every key. Only Ctrl+Z, handled above, still reaches the
                // undo logic.
                if (string.IsNullOrEmpty(textBox.Text))
                {
                    blockedKey = true;
                    e.Handled = true;
                    return;
                }

                // Modifiers must equal Control exactly, so Ctrl+Shift+C does not match here.
                if (e.Modifiers == System.Windows.Forms.Keys.Control && e.KeyCode == System.Windows.Forms.Keys.C)
                {
                    textBox.Copy();
                    blockedKey = true;
                    return;
                }


                // Paste is suppressed, so records cannot be typed or pasted in.
                if (e.Modifiers == System.Windows.Forms.Keys.Control && e.KeyCode == System.Windows.Forms.Keys.V)
                {
                    e.Handled = true;
                    blockedKey = true;
                    return;
                }

                //If the modifier key is SHIFT, then handling the ARROW keys
                if (e.Modifiers == System.Windows.Forms.Keys.Shift)
                {
                    // Shift with an arrow key is marked handled without setting blockedKey, which
                    // stops the selection from being extended by keyboard.
                    if (e.KeyCode == System.Windows.Forms.Keys.Right || e.KeyCode == System.Windows.Forms.Keys.Left || e.KeyCode == System.Windows.Forms.Keys.Up || e.KeyCode == System.Windows.Forms.Keys.Down)
                    {
                        e.Handled = true;
                        return;
                    }
                }

                switch (e.KeyCode)
                {
                    case System.Windows.Forms.Keys.LShiftKey:
                    case System.Windows.Forms.Keys.RShiftKey:
                    case System.Windows.Forms.Keys.Alt:
                        e.Handled = true;
                        break;
                }


                // Any key other than Backspace or Delete is blocked, so KeyPress discards typed
                // characters. Plain arrow keys are not marked handled, so the caret can still
                // move.
                if (e.KeyCode != System.Windows.Forms.Keys.Back
                    && e.KeyCode != System.Windows.Forms.Keys.Delete)
                {
                    blockedKey = true;
                }
                else
                {
                    string[] selectedRecords = textBox.SelectedText.Split(new char[] { ';' }, StringSplitOptions.RemoveEmptyEntries);

                    #region Checks if more than one record is selected in textbox

                    // Deletion needs exactly one whole record with its ";" selected. Any other
                    // selection blocks the key.
                    if ((selectedRecords.Length != 1 || !textBox.SelectedText.Contains(";")))
                    {
                        blockedKey = true;
                        e.Handled = true;
                        return;
                    }
                    #endregion

                    if (textBox.SelectionLength > 1)
                    {
                        string selectedString = textBox.SelectedText;
                        int startIndex = selectedString.IndexOf(";");

                        if (startIndex > -1)
                        {
                            // Only the first ";" is removed, then the result is trimmed. For
                            // example, " B;" becomes "B".
                            selectedString = selectedString.Remove(startIndex, 1).Trim();
                        }

                        // When RemoveFilterRecord returns true, the key is consumed so the text
                        // box does not delete the text itself. Otherwise neither flag is set here.
                        if (RemoveFilterRecord(selectedString))
                        {
                            this.blockedKey = true;
                            e.Handled = true;
                        }
                    }
                    else
                    {
                        blockedKey = true;
                        e.Handled = true;
                    }
                }
            }
            catch (System.Exception ex)
            {
                ErrorHandler.HandleException(ex, "One or more errors occurred");
            }
        }
        /// <summary>
        /// Dispatches on the clicked item's text, which ToolStripMenuItem.ToString returns; texts
        /// not listed are ignored.
        /// </summary>
        private void MenuItem_Click(object sender, EventArgs e)
        {
            try
            {
                string menuItemName = sender.ToString();
                switch (menuItemName)
                {
                    case "Copy":
                        filterTextBox.Copy();
                        break;

                    case "Remove":
                        // At least two characters are required, so a lone record and its ";" form
                        // the smallest removable span.
                        if (filterTextBox.SelectionLength <= 1)
                        {
                            break;
                        }
                        string selectedString = filterTextBox.SelectedText;
                        int selectionStarts = filterTextBox.SelectionStart;
                        int startIndex = selectedString.IndexOf(";");

                        if (startIndex > -1)
                        {
                            selectedString = selectedString.Remove(startIndex, 1).Trim();
                        }
                        // The return value is not checked; the selected span is removed from the
                        // text either way.
                        RemoveFilterRecord(selectedString);
                        // Only the selected span is removed, so a repeated record segment
                        // elsewhere in the box is kept.
                        filterTextBox.Text = filterTextBox.Text.Remove(filterTextBox.SelectionStart, filterTextBox.SelectionLength);

                        // Drops the leading space left when the first record is removed, as KeyUp
                        // does after typing.
                        if (filterTextBox.Text.StartsWith(" "))
                        {
                            filterTextBox.Text = filterTextBox.Text.Remove(0, 1);
                        }

                        // Puts the caret where the removed record began, with nothing selected.
                        filterTextBox.SelectionStart = selectionStarts;
                        filterTextBox.SelectionLength = 0;

                        this.RefreshBreadcrumb(null);
                        break;

                    case "Undo":
                        UndoOperation();
                        break;

                    case "Remove Multiple":
                        LoadMultipleDeletePanel();
                        break;

                    default:
                        break;
                }
            }
            catch (System.Exception ex)
            {
                ErrorHandler.HandleException(ex, "One or more errors occurred");
            }
        }
        #endregion
        #endregion
        #endregion Control Event Handlers
    }
}
