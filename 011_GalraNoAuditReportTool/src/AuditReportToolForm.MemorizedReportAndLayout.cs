/*
 * Restores a saved ("memorized") report into the form's filter controls and manages the left-hand
 * panel layout and the cancelling of a running export. A double-click on a recent-reports row
 * picks the report, and LoadMemorizedReport copies its stored filter strings into the
 * selected-item arrays, text boxes, breadcrumbs and action tree. SetReportAccess then enables or
 * disables saving and filter editing from the report's owner and per-user rights. The Filters,
 * Actions and Settings buttons behave as an accordion: one panel opens under its button and the
 * buttons below are re-stacked. Splitter moves resize the filter controls by the change in width
 * since the last move.
 */
using GalraNo.AuditReportTool.Common;
using GalraNo.AuditReportTool.Model.MemorizedReport;
using GalraNo.AuditReportTool.Model.Utilities;
using GalraNo.AuditReportTool.Service;
using GalraNo.Audit.Client;
using GalraNo.Contract.Audit.Reporting;
using GalraNo.Contract.PersonLookup;
using GalraNo.Controls;
using GalraNo.Controls.Menus;
using GalraNo.Core.Cryptography;
using GalraNo.Core.Logging;
using GalraNo.Epm.Components.Images;
using GalraNo.Shared.Core.Helper;
using Newtonsoft.Json.Linq;
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Deployment.Application;
using System.Drawing;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Text;
using System.Windows.Forms;
using static GalraNo.AuditReportTool.Common.EnumHelper;
using static GalraNo.AuditReportTool.Common.Utilities;
using static GalraNo.AuditReportTool.Controls.AccountManagement.AddMemorizedReportHelper;
using static GalraNo.AuditReportTool.Controls.MemorizedReport.SaveMemorizedReportForm;
using static GalraNo.AuditReportTool.Service.AuditServiceHelper;
using Enterprise = GalraNo.AuditReportTool.Common.Enterprise;
using File = System.IO.File;
using NGTextBox = GalraNo.Controls.TextBox;
using Practice = GalraNo.AuditReportTool.Common.Practice;

namespace GalraNo.AuditReportTool
{
    public partial class AuditReportToolForm : Form
    {
        /// <summary>
        /// Pauses the export while the confirmation dialog is open, so the process does not keep
        /// running while the user decides.
        /// </summary>
        private void OnCancelExportToolStripButton_Click(object sender, EventArgs e)
        {
            pauseTokeSource.IsPaused = true;
            // Any answer other than Yes lifts the pause and leaves the export running.
            if (MessageBox.Show("Are you sure you want to Cancel Export process?", Text, MessageBoxButtons.YesNo, MessageBoxIcon.Question) != DialogResult.Yes)
            {
                pauseTokeSource.IsPaused = false;
                return;
            }

            // The pause is lifted before the token is cancelled, so the flag never stays set after
            // the dialog closes. The button is disabled so a second cancel cannot be requested.
            try
            {
                pauseTokeSource.IsPaused = false;
                cancelExportToolStripButton.Enabled = false;
                tokenCancel.Cancel();
            }
            catch (Exception ex)
            {
                Logger.Info("Cancel Export Download " + ex.Message);
            }
        }

        #region Memorized Report related code

        /// <summary>
        /// Declared async void, so callers cannot await it and any failure must be handled here;
        /// the catch logs the error and reports it through ErrorHandler. Each saved filter is a
        /// comma-separated string of ids. Every non-empty one is trimmed and matched against a list
        /// already loaded on the form. Ids with no match are dropped without notice. For each
        /// filter the matched names are joined with "; " in the text box and the breadcrumb.
        /// </summary>
        private async void LoadMemorizedReport()
        {
            try
            {
                var currMethod = MethodBase.GetCurrentMethod();
                Logger.Info("Start of call to " + currMethod.DeclaringType.Namespace + "." + currMethod.Name + " " +
                            " - Load Memorized Report.");
                // One builder is shared by all filter sections, so it is cleared after each text
                // box is filled to keep names from running into the next section.
                var strBuilder = new StringBuilder();
                if (!string.IsNullOrEmpty(_selectedMemorizedReport.Filter.SelectedEnterpriseIds))
                {
                    var eIds = _selectedMemorizedReport.Filter.SelectedEnterpriseIds
                        .Split(',')
                        .Select(sValue => sValue.Trim())
                        .ToList();
                    _selectedEnterprises = enterprises.Where(x => eIds.Contains(x.Id)).ToArray();
                    _selectedEnterprises
                        .ToList()
                        .ForEach(x =>
                        {
                            strBuilder.Append(x.Name + "; ");
                        });
                    txtEnterprises.Text = strBuilder.ToString();
                    strBuilder.Clear();
                    UpdateSelectedFiltersBreadcrumb("Enterprise", txtEnterprises.Text);
                }

                if (!string.IsNullOrEmpty(_selectedMemorizedReport.Filter.SelectedUserIds))
                {
                    // User ids are stored as integers; Convert.ToInt32 throws on a non-numeric
                    // entry, which stops the rest of the restore and lands in the catch.
                    var userIds = _selectedMemorizedReport.Filter.SelectedUserIds
                            .Split(',')
                            .Select(sValue => Convert.ToInt32(sValue.Trim()))
                            .ToList();

                    _selectedUsers = acticeUsers.Where(x => userIds.Contains(x.UserId)).ToArray();
                    _selectedUsers
                        .ToList()
                        .ForEach(x =>
                        {
                            strBuilder.Append(FormatUserName(x) + "; ");
                        });

                    txtUsers.Text = strBuilder.ToString();
                    strBuilder.Clear();
                    UpdateSelectedFiltersBreadcrumb("User", txtUsers.Text);
                }

                if (!string.IsNullOrEmpty(_selectedMemorizedReport.Filter.SelectedPersonIds))
                {
                    // Person ids must be GUID text; new Guid throws on a malformed entry.
                    var personIds = _selectedMemorizedReport.Filter.SelectedPersonIds.Split(',').Select(sValue => new Guid(sValue.ToString().Trim())).ToList();
                    // Fetches persons with an empty FilterCriteria and then filters them locally
                    // by id. If the call returns null or nothing, the person selection and text
                    // box are left as they were.
                    var searchResult = await Instance.GetPersons(new FilterCriteria());
                    if (searchResult != null && searchResult.Count() > 0)
                    {
                        var pers = searchResult.ToList().Where(x => personIds.Contains(x.PersonId)).ToList();
                        _selectedPersons = pers.ToArray();
                        pers.ForEach(x =>
                        {
                            strBuilder.Append(x.Name + "; ");
                        });

                        txtPersons.Text = strBuilder.ToString();
                        strBuilder.Clear();
                        UpdateSelectedFiltersBreadcrumb("Person", txtPersons.Text);
                    }
                }

                if (!string.IsNullOrEmpty(_selectedMemorizedReport.Filter.SelectedPracticeIds))
                {
                    var practiceIds = _selectedMemorizedReport.Filter.SelectedPracticeIds
                        .Split(',')
                        .Select(sValue => sValue.Trim())
                        .ToList();
                    var currentPractices = practices.ToList();
                    _selectedPractices = currentPractices.Where(x => practiceIds.Contains(x.Id)).ToArray();

                    _selectedPractices
                        .ToList()
                        .ForEach(x =>
                        {
                            strBuilder.Append(x.Name + "; ");
                        });

                    txtPractices.Text = strBuilder.ToString();
                    strBuilder.Clear();
                    UpdateSelectedFiltersBreadcrumb("Practice", txtPractices.Text);
                }

                if (!string.IsNullOrEmpty(_selectedMemorizedReport.Filter.SelectedEncounterIds))
                {
                    // Encounters are not looked up. Each entry has the form "id:number", and the
                    // Encounter is rebuilt directly from those two parts. For example,
                    // "<guid>:E100" gives Id = that GUID and EncounterNumber "E100". An entry
                    // without a colon throws IndexOutOfRange on encArray[1].
                    var encFilters = _selectedMemorizedReport.Filter.SelectedEncounterIds.Split(',').Select(sValue => sValue.Trim()).ToList();
                    var encList = new List<Encounter>();
                    foreach (var enc in encFilters)
                    {
                        var encArray = enc.Split(':').Select(sValue => sValue.Trim()).ToArray();
                        var encVal = new Encounter()
                        {
                            Id = new Guid(encArray[0]),
                            EncounterNumber = encArray[1]
                        };
                        encList.Add(encVal);
                        strBuilder.Append(encArray[1] + "; ");
                    }
                    _selectedEncounters = encList.ToArray();
                    txtEncounters.Text = strBuilder.ToString();
                    strBuilder.Clear();
                    UpdateSelectedFiltersBreadcrumb("Encounter", txtEncounters.Text);
                }

                // Counts how many children of the current root were checked. It is reset for each
                // root so that a root is checked only when all of its children matched.
                var i = 0;
                if (!string.IsNullOrEmpty(_selectedMemorizedReport.Filter.SelectedActions))
                {
                    var actions = _selectedMemorizedReport.Filter.SelectedActions
                        .Split(',')
                        .Select(sValue => sValue.Trim())
                        .ToList();
                    foreach (TreeNode rootNode in treeViewActions.Nodes)
                    {
                        i = 0;
                        foreach (TreeNode childNode in rootNode.Nodes)
                        {
                            // A child matches when the saved list holds either its Tag text or its
                            // trimmed Name, so both forms of stored action are accepted.
                            if (actions.Contains(childNode.Tag.ToString()) ||
                                actions.Contains(childNode.Name.Trim()))
                            {
                                childNode.Checked = true;
                                i += 1;
                            }
                        }

                        // With three children and all three matched, i is 3 and the root is
                        // checked as well. A root with no children also satisfies 0 == 0.
                        if (rootNode.Nodes.Count == i)
                        {
                            rootNode.Checked = true;
                        }
                    }
                }

                // This breadcrumb is updated even when no actions were saved, unlike the sections
                // above, which skip empty filters.
                UpdateSelectedFiltersBreadcrumb("Actions", _selectedMemorizedReport.Filter.SelectedActions);
                dateTimePickerStartDate.Value = _selectedMemorizedReport.Filter.FilterStartDate;
                dateTimePickerStop.Value = _selectedMemorizedReport.Filter.FilterStopDate;
                // FindString selects the first item whose text starts with the saved limit. Text
                // is then set to the exact value, so the limit still shows when no item matches.
                comboBoxResultLimit.SelectedIndex =
                    comboBoxResultLimit.FindString(_selectedMemorizedReport.Filter.ResultLimit.ToString());
                comboBoxResultLimit.Text = _selectedMemorizedReport.Filter.ResultLimit.ToString();
                SetReportAccess();
                Logger.Info("End of call to " + currMethod.DeclaringType.Namespace + "." + currMethod.Name + " " +
                            " - Load Memorized Report.");
            }
            catch (Exception ex)
            {
                Logger.Error(string.Format("Unable to Load Memorized Report '{0}'. Error: {1}", _selectedMemorizedReport.Description, ex.Message));
                ErrorHandler.HandleException(ex, "Failed to show Save Memorized Report.");
            }
        }

        #endregion Memorized Report related code

        #region

        /// <summary>
        /// The report's creator always gets full rights. For anyone else, the last UserAccess entry
        /// for this user decides. AllowToModified controls the filter buttons and AllowToSave
        /// controls the save button. A user with no entry leaves both as they were.
        /// </summary>
        private void SetReportAccess()
        {
            try
            {
                if (_selectedMemorizedReport.CreatedBy == userId)
                {
                    btnSaveReportOptions.Enabled = true;
                    EnableSearchFilters(true);
                }
                else
                {
                    if ((_selectedMemorizedReport.UserAccess.Where(x => x.UserId == userId)).Any())
                    {
                        var userAccess = _selectedMemorizedReport.UserAccess.Where(x => x.UserId == userId).LastOrDefault();

                        if (userAccess.AllowToModified == false && userAccess.AllowToSave == false)
                        {
                            btnSaveReportOptions.Enabled = false;
                            EnableSearchFilters(false);
                        }
                        else if (userAccess.AllowToModified == true && userAccess.AllowToSave == true)
                        {
                            btnSaveReportOptions.Enabled = true;
                            EnableSearchFilters(true);
                        }
                        else if (userAccess.AllowToModified == true && userAccess.AllowToSave == false)
                        {
                            btnSaveReportOptions.Enabled = false;
                            EnableSearchFilters(true);
                        }
                        else if (userAccess.AllowToModified == false && userAccess.AllowToSave == true)
                        {
                            btnSaveReportOptions.Enabled = true;
                            EnableSearchFilters(false);
                        }
                    }
                }
            }
            catch (Exception ex)
            {
                // On any failure both saving and filter editing are locked, so an error never
                // leaves extra rights enabled.
                btnSaveReportOptions.Enabled = false;
                EnableSearchFilters(false);
                Logger.Error(string.Format("Unable to Load Memorized Report '{0}'. Error: {1}", _selectedMemorizedReport.Description, ex.Message));
                ErrorHandler.HandleException(ex, "Failed to show Save Memorized Report.");
            }
        }

        /// <summary>
        /// Only the three left-panel buttons are toggled; the panels themselves stay as they are.
        /// </summary>
        public void EnableSearchFilters(bool isEnable)
        {
            btnFilters.Enabled = isEnable;
            btnActions.Enabled = isEnable;
            btnSettings.Enabled = isEnable;
        }

        #endregion

        #region Leftpanel related events
        private void ShowPannel(bool IsVisible)
        {
            pnlActions.Visible = IsVisible;
            pnlSettings.Visible = IsVisible;
            pnlFilters.Visible = IsVisible;
        }

        /// <summary>
        /// Clicking the open panel's own button closes it and lets ReshuffleControls restore the
        /// layout. Otherwise the other two panels are hidden and the Filters panel is placed
        /// directly under its button. The Actions, Settings, Save, Search and Clear buttons are
        /// then re-stacked below it, in that order, each top set to the previous control's bottom.
        /// </summary>
        private void btnFilters_Click(object sender, EventArgs e)
        {
            if (pnlFilters.Visible)
            {
                pnlFilters.Visible = false;
                ReshuffleControls();
                return;
            }
            pnlActions.Visible = false;
            pnlSettings.Visible = false;
            pnlFilters.Visible = true;
            btnFilters.BackColor = Color.Gray;
            // An alpha of 0 makes these backgrounds fully transparent, so only the active button
            // shows as gray.
            btnActions.BackColor = Color.FromArgb(0, 225, 225, 225);
            btnSettings.BackColor = Color.FromArgb(0, 225, 225, 225);
            pnlFilters.Parent = btnFilters.Parent;
            pnlFilters.Left = btnFilters.Left;
            pnlFilters.Top = btnFilters.Bottom;
            btnActions.Top = pnlFilters.Bottom;
            btnSettings.Top = btnActions.Bottom;
            btnSaveReportOptions.Top = btnSettings.Bottom;
            btnSearch.Top = btnSaveReportOptions.Bottom;
            btnClear.Top = btnSearch.Bottom;
        }

        /// <summary>
        /// Same accordion step as Filters. Actions is first moved up under Filters, in case an open
        /// Filters panel had pushed it down, and then its panel is opened beneath it.
        /// </summary>
        private void btnActions_Click(object sender, EventArgs e)
        {
            if (pnlActions.Visible)
            {
                pnlActions.Visible = false;
                ReshuffleControls();
                return;
            }
            pnlFilters.Visible = false;
            pnlSettings.Visible = false;
            pnlActions.Visible = true;
            btnActions.Top = btnFilters.Bottom;
            btnActions.BackColor = Color.Gray;
            btnFilters.BackColor = Color.FromArgb(0, 225, 225, 225);
            btnSettings.BackColor = Color.FromArgb(0, 225, 225, 225);
            pnlActions.Parent = btnActions.Parent;
            pnlActions.Left = btnActions.Left;
            pnlActions.Top = btnActions.Bottom;
            btnSettings.Top = pnlActions.Bottom;
            btnSaveReportOptions.Top = btnSettings.Bottom;
            btnSearch.Top = btnSaveReportOptions.Bottom;
            btnClear.Top = btnSearch.Bottom;
        }

        /// <summary>
        /// Actions and Settings are both re-stacked under Filters before the Settings panel opens,
        /// so an earlier open panel cannot leave a gap.
        /// </summary>
        private void btnSettings_Click(object sender, EventArgs e)
        {
            if (pnlSettings.Visible)
            {
                pnlSettings.Visible = false;
                ReshuffleControls();
                return;
            }
            pnlFilters.Visible = false;
            pnlActions.Visible = false;
            pnlSettings.Visible = true;
            btnActions.Top = btnFilters.Bottom;
            btnSettings.Top = btnActions.Bottom;
            btnSettings.BackColor = Color.Gray;
            btnActions.BackColor = Color.FromArgb(0, 225, 225, 225);
            btnFilters.BackColor = Color.FromArgb(0, 225, 225, 225);
            pnlSettings.Parent = btnSettings.Parent;
            pnlSettings.Left = btnSettings.Left;
            pnlSettings.Top = btnSettings.Bottom;
            btnSaveReportOptions.Top = pnlSettings.Bottom;
            btnSearch.Top = btnSaveReportOptions.Bottom;
            btnClear.Top = btnSearch.Bottom;
        }
        #endregion
        /// <summary>
        /// SetupControls runs before the report is read. The loop takes only the first selected
        /// row, whose Name holds the report id as GUID text. First throws if no report has that id.
        /// With no selection, the previously selected report is loaded again.
        /// </summary>
        private void lstTopFiveMemReports_DoubleClick(object sender, EventArgs e)
        {
            try
            {
                SetupControls();
                foreach (ListViewItem row in lstTopFiveMemReports.SelectedItems)
                {
                    _selectedItems = AllReports.First(x => x.ReportId == new Guid(row.Name));
                    break;
                }

                _selectedMemorizedReport = _selectedItems;
                LoadMemorizedReport();
            }
            catch (Exception ex)
            {
                // Rethrows with the same message and keeps the original exception as the inner
                // exception.
                throw new Exception(ex.Message, ex);
            }
        }

        #region Events

        /// <summary>
        /// All six left-panel buttons are resized to match btnFilters, and the panels follow its
        /// width. The filter controls then grow or shrink by the change in splitter position since
        /// the last move.
        /// </summary>
        private void OnSplitterMoved(object sender, EventArgs e)
        {
            List<Button> controls = new List<Button>() { btnFilters, btnClear, btnSettings, btnSaveReportOptions, btnSearch, btnActions };
            int width;
            controls.ForEach(x => x.Size = btnFilters.Size);

            pnlActions.Width = pnlSettings.Width = pnlFilters.Width = btnFilters.Width;
            lstTopFiveMemReports.Width = btnFilters.Width - 10;

            var newWidth = ((NGSplitter)sender).SplitPosition;
            // The position is capped at 300. For example, with MinSize 200, a first move to 250
            // gives a change of 50. A later move to 320 counts as 300, another +50. A move to 280
            // then gives -20.
            newWidth = newWidth > 300 ? 300 : newWidth;
            // A stored position of 0 means no earlier move, so the first change is measured from
            // the splitter's minimum size.
            if (previousVariablePosition == 0)
            {
                width = newWidth - ngSplitter1.MinSize;
            }
            else
                width = newWidth - previousVariablePosition;
            previousVariablePosition = newWidth;
            txtEnterprises.Width += width;
            txtPractices.Width += width;
            txtUsers.Width += width;
            txtPersons.Width += width;
            txtEncounters.Width += width;
            // Every close button is positioned from btnEncouterClose's current X, so they all end
            // up in one column. The same is done for the select buttons, using
            // btnEnterprisesFilterSelect's X.
            btnEncouterClose.Left = btnPersonsClear.Left = btnUsersClose.Left = btnPracticesClose.Left = btnEnterpriseClear.Left = btnEncouterClose.Location.X + width;
            btnEncoutersFiltersSelect.Left = btnPersonsFilersSelect.Left = btnUsersFiltersSelect.Left = btnPracticesFilterSelect.Left = btnEnterprisesFilterSelect.Left = btnEnterprisesFilterSelect.Location.X + width;
            btnSettingsClose.Left = btnActionsClose.Left = btnFiltersClose.Left = btnFiltersClose.Location.X + width;
            lblNoRecordsFound.Left = lblNoRecordsFound.Location.X + width;

            txtActionsSearch.Width += width;
            btnActionsSearchClear.Left = btnActionsSearchClear.Location.X + width;
            treeViewActions.Width += width;
            dateTimePickerStartDate.Width += width;
            dateTimePickerStop.Width += width;
            comboBoxResultLimit.Width += width;
        }

        #endregion

        /// <summary>
        /// Frees the designer-created components before the base form disposes itself, and only
        /// when disposing is true.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            if (disposing && components != null)
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }
    }
}
