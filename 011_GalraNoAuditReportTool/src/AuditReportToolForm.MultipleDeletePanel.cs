/*
 * Shows a floating panel that lists the records currently selected for one filter (enterprises,
 * practices, users, persons or encounters) with a check box each, and steps back through an undo
 * history of filter selections. LoadMultipleDeletePanel picks the selection list that matches the
 * active filter text box and fills the list view through ProcessMultipleDeleteData. The check
 * handler enables the delete button, and closing only hides the panel. Most handlers pass
 * exceptions to ErrorHandler rather than letting them escape.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Deployment.Application;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;
using GalraNo.AuditReportTool.BootStrapper;
using GalraNo.AuditReportTool.Common;
using GalraNo.AuditReportTool.Contract;
using GalraNo.AuditReportTool.Model;
using GalraNo.Audit.Client;
using GalraNo.Contract.Audit.Reporting;
using GalraNo.Controls;
using GalraNo.Epm.Components.UI;
using GalraNo.iFX.Contract;

namespace GalraNo.AuditReportTool
{
    public partial class AuditReportToolForm : Form
    {
        /// <summary>
        /// Restores the selection and filter text saved at slot stackCounter, clears that slot and
        /// moves the counter down one, so repeated calls walk back through earlier states. Slot 0
        /// is never restored, because the counter must be above zero. Both the records slot and the
        /// text slot must be non-null, or nothing changes.
        /// </summary>
        private void ProcessUndoOperation<T>(ref T selectedFilterRecords, ref dynamic undoFilterRecordList, ref dynamic undoFilterTextBox, ref int stackCounter)
        {
            try
            {
                if (stackCounter > 0 && undoFilterRecordList[stackCounter] != null && undoFilterTextBox[stackCounter] != null)
                {
                    selectedFilterRecords = undoFilterRecordList[stackCounter];
                    filterTextBox.Text = undoFilterTextBox[stackCounter];
                    undoFilterRecordList[stackCounter] = null;
                    undoFilterTextBox[stackCounter] = null;
                    stackCounter--;
                    RefreshBreadcrumb(null);
                }
            }
            catch (Exception)
            {
                // Rethrows unchanged, so the caller handles any failure, for example an index past
                // the end of the undo arrays.
                throw;
            }
        }

        private void LoadMultipleDeletePanel()
        {
            try
            {
                pnlMultipleDelete.Visible = true;
                lstvDeleteMultiple.View = View.Details;
                // Clearing items and columns first keeps a record list from an earlier opening out
                // of this one.
                lstvDeleteMultiple.Items.Clear();
                lstvDeleteMultiple.Columns.Clear();
                // The filter box is kept here, so later handlers can tell which filter the panel
                // belongs to.
                scopedFilterTextbox = filterTextBox;

                // Matches by control name; if no filter box matches, the list stays empty and the
                // label keeps its old text.
                if (filterTextBox.Name == txtEnterprises.Name)
                    ProcessMultipleDeleteData(_selectedEnterprises, CreateEnterpriseListItem, "Enterprise");
                else if (filterTextBox.Name == txtPractices.Name)
                    ProcessMultipleDeleteData(_selectedPractices, CreatePracticeListItem, "Practice");
                else if (filterTextBox.Name == txtUsers.Name)
                    ProcessMultipleDeleteData(_selectedUsers, CreateUserListItem, "User");
                else if (filterTextBox.Name == txtPersons.Name)
                    ProcessMultipleDeleteData(_selectedPersons, CreatePersonListItem, "Person");
                else if(filterTextBox.Name == txtEncounters.Name)
                    ProcessMultipleDeleteData(_selectedEncounters, CreateEncounterListItem, "Encounter");

                lstvDeleteMultiple.AutoResizeColumns(ColumnHeaderAutoResizeStyle.ColumnContent);

                lstvDeleteMultiple.Columns.Add("", -1, HorizontalAlignment.Left);
                // Width -1 sizes the first column to its content and -2 to its header; the second
                // column is then hidden by setting its width to 0.
                lstvDeleteMultiple.Columns.Add("", -2, HorizontalAlignment.Left);
                lstvDeleteMultiple.Columns[1].Width = 0;
                // Puts the panel 5 pixels right of the filter box, and adds the Y offsets of the
                // containers around it to get its vertical position.
                pnlMultipleDelete.Location = new Point(filterTextBox.Location.X + filterTextBox.Width + 5,
                                                       filterTextBox.Location.Y + pnlFilters.Location.Y +
                                                       btnFilters.Location.Y + panel2.Location.Y -5);
                pnlMultipleDelete.BringToFront();
                lstvDeleteMultiple.Focus();

            }
            catch (Exception exc)
            {
                ErrorHandler.HandleException(exc, "One or more errors occurred");
            }
        }

        /// <summary>
        /// Converts every record with the given factory and adds them in one AddRange call;
        /// filterType names the label, so "User" gives "User Filter Records".
        /// </summary>
        private void ProcessMultipleDeleteData<T>(IReadOnlyList<T> listFilterData, Func<T, ListViewItem> query, string filterType)
        {
            try
            {
                lstvDeleteMultiple.Items.AddRange(listFilterData.Select(query).ToArray());
                lblDeleteMultiple.Text = $"{filterType} Filter Records";
            }
            catch (Exception exc)
            {
                ErrorHandler.HandleException(exc, "One or more errors occurred");
            }
        }

        private void LstvDeleteMultiple_ItemChecked(object sender, ItemCheckedEventArgs e)
        {
            try
            {
                // The delete button stays disabled until at least one row is checked.
                if (lstvDeleteMultiple.CheckedItems.Count > 0)
                {
                    btnDeleteMutliple.Enabled = true;
                }
                else
                {
                    btnDeleteMutliple.Enabled = false;
                }
            }
            catch (Exception exc)
            {
                ErrorHandler.HandleException(exc, "One or more errors occurred");
            }
        }

        private void CloseMultipleDeletePanel(object sender, EventArgs e)
        {
            try
            {
                // Only hides the panel; the list is cleared the next time LoadMultipleDeletePanel
                // runs.
                pnlMultipleDelete.Visible = false;
            }
            catch (Exception exc)
            {
                ErrorHandler.HandleException(exc, "One or more errors occurred");
            }
        }
    }
}
