/*
 * Drives the main audit report form: startup, running a search, picking enterprise, practice and
 * user filters, keeping the action tree's check marks in step, and printing, previewing, exporting
 * and shutting down. A search copies the current filter into _exportFilter, awaits the report from
 * the audit service, then keeps it in _results and its row count in _reportRecordsCount. Print,
 * preview and Excel export read those fields, so they work on the last search that returned a
 * result. Each selection dialog stores an array in a field that later dialogs receive as a
 * constraint, which is why choosing enterprises also re-renders the practice and user boxes.
 * Closing the form stops the service timer, serializes the grid and stops logging.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Linq;
using System.Reflection;
using System.Threading;
using System.Windows.Forms;
using GalraNo.AuditReportTool.Common;
using GalraNo.AuditReportTool.Controls;
using GalraNo.AuditReportTool.Service;
using GalraNo.AuditReportTool.Model.AuditReport;
using GalraNo.AuditReportTool.Report;
using GalraNo.Contract.Audit.Common;
using GalraNo.Core.Logging;
using GalraNo.AuditReportTool.Model.MemorizedReport;
using Practice = GalraNo.AuditReportTool.Common.Practice;
using UserWithGroups = GalraNo.Contract.Audit.Reporting.UserWithGroups;

namespace GalraNo.AuditReportTool
{
    public partial class AuditReportToolForm : Form
    {
        /// <summary>
        /// Order matters here: the memorized-report list is filled before the wait message is
        /// closed, and the detail pane is cleared before the grid's selection event is subscribed.
        /// The subscription happens once per load, so OnAuditSelected runs once for each row
        /// selection. The catch also closes the wait message so it does not stay on screen after a
        /// failed start.
        /// </summary>
        private void OnFormLoad(object sender, EventArgs e)
        {
            try
            {
                LoadTopFiveMemReports();

                Utilities.CloseWaitMessage();

                _auditDetailControl.Clear();
                _auditViewControl.AuditSelectedEvent += OnAuditSelected;
                ShowReportFilter();

                AuditServiceHelper.InitTimer();
                btnFilters.PerformClick();

                // The five filter boxes are made editable but given the standard control back
                // color. Each gets the same key, mouse and focus handlers, so typing or clicking
                // in any of them goes through the shared FilterTextBox_* handlers. Both MouseEnter
                // and Enter route to FilterTextbox_Enter.
                List<TextBox> filterList = new List<TextBox>();
                filterList.Add(txtEnterprises);
                filterList.Add(txtPractices);
                filterList.Add(txtUsers);
                filterList.Add(txtPersons);
                filterList.Add(txtEncounters);
                foreach (TextBox item in filterList)
                {
                    item.ReadOnly = false;
                    item.BackColor = Color.FromKnownColor(KnownColor.Control);
                    item.MouseClick += FilterTextBox_MouseClick;
                    item.MouseDoubleClick += FilterTextBox_MouseDoubleClick;
                    item.KeyDown += FilterTextBox_KeyDown;
                    item.KeyPress += FilterTextBox_KeyPress;
                    item.KeyUp += FilterTextBox_KeyUp;
                    item.MouseEnter += FilterTextbox_Enter;
                    item.Enter += FilterTextbox_Enter;
                }
            }
            catch (Exception ex)
            {
                Utilities.CloseWaitMessage();
                ErrorHandler.HandleException(ex, "Failed to lauch application.");
            }
        }

        /// <summary>
        /// AllReports keeps every non-deleted memorized report for the current user and login
        /// practice, sorted by description. The list view shows only the five with the latest
        /// ModifiedDate, newest first. With eight reports, all eight stay in AllReports and five
        /// are listed; with three, all three are listed.
        /// </summary>
        public void LoadTopFiveMemReports()
        {
            AllReports = ManagerHelper.Instance.GetReportByUserid(AuditServiceHelper.userId, AuditServiceHelper.loginDefaults.PracticeId).ToList();
            AllReports = AllReports.Where(x => x.IsDeleted == false).OrderBy(y => y.Description).ToList();
            IEnumerable<MemorizedReportDTO> topRecentReports = AllReports.OrderByDescending(x => x.ModifiedDate).Take(5);

            // Clearing first keeps repeated calls from stacking duplicate rows.
            lstTopFiveMemReports.Items.Clear();
            foreach (var topRecentReport in topRecentReports)
            {
                // Each row carries the whole DTO in Tag and the ReportId text as its Name, so a
                // row can be looked up by key or mapped back to its report.
                ListViewItem ExportItem = new ListViewItem(topRecentReport.Description, 0);
                ExportItem.SubItems.Add(new ListViewItem.ListViewSubItem(ExportItem, topRecentReport.ReportType));
                ExportItem.Tag = topRecentReport;
                ExportItem.Name = topRecentReport.ReportId.ToString();
                lstTopFiveMemReports.Items.Add(ExportItem);
            }
        }

        private void OnFileExit(object sender, EventArgs e)
        {
            try
            {
                Close();
            }
            catch (Exception ex)
            {
                ErrorHandler.HandleException(ex, "Failed to exit application.");
            }
        }

        /// <summary>
        /// This is an async void event handler, so every failure must be caught here; the catch
        /// puts the cursor back and re-enables the form. The three side panels are closed and the
        /// count reset before any check runs.
        /// </summary>
        private async void OnSearchClicked(object sender, EventArgs e)
        {
            try
            {
                btnFiltersClose.PerformClick();
                btnActionsClose.PerformClick();
                btnSettingsClose.PerformClick();
                ReshuffleControls();
                _reportRecordsCount = 0;
                MethodBase oCurrMethod = MethodBase.GetCurrentMethod();
                Logger.Info("Start of call " + oCurrMethod.DeclaringType.Namespace + "." + oCurrMethod.Name + " " +
                    " - Searching audit report result.");
                // _exportFilter is replaced before validation, so a search that is rejected below
                // still changes the filter shown in later print and export headers.
                _exportFilter = Filter;
                // The search is refused when no action is selected, that is, when the array is
                // empty or its first entry is the default AuditAction.
                if (Filter.Actions.Length == 0 || Filter.Actions[0] == default(AuditAction))
                {
                    MessageBox.Show("Please select at least one \"Action Filter\" before searching.", Text);
                    return;
                }

                // Dates are compared only when both pickers are ticked. For example, a start of
                // the 10th and a stop of the 5th is rejected, while a start with an unticked stop
                // passes.
                if (dateTimePickerStartDate.Checked && dateTimePickerStop.Checked && Filter.StartDate > Filter.StopDate)
                {                     
                    MessageBox.Show("Start Date should be less than Stop Date", Text);
                    return;
                }
                // Both validation returns happen before the wait cursor is set, so neither leaves
                // the cursor stuck.
                Cursor = Cursors.WaitCursor;
                _auditDetailControl.Clear();
                _auditViewControl.Clear();
                _auditViewControl.SetupGridView();

                // If the service returns null, the grid stays cleared and _results and
                // _searchClicked keep their earlier values.
                var result = await AuditServiceHelper.Instance.GenerateReport(Filter);
                if (result != null)
                {
                    // The count is computed first because DisplayResults receives it as an
                    // argument.
                    UpdateReportCount(result.AuditEvents);
                    _results = result;
                    _auditViewControl.DisplayResults(result, _reportRecordsCount);

                    // Export is allowed only when events exist and at least one was counted. The
                    // download button follows this only while downloadStatusPanel shows no text,
                    // so a running download's status is not overwritten.
                    var canExport = result != null && result.AuditEvents != null && _reportRecordsCount > 0;
                    _auditViewControl.panel4.Enabled = canExport;
                    if (string.IsNullOrEmpty(downloadStatusPanel.Text))
                    {
                        EnableDownloadButton(canExport);
                    }

                    // Setting _searchClicked makes the next Excel export reload its data through
                    // LoadExportData. _dataTrailList is dropped because it belongs to the previous
                    // result set.
                    _searchClicked = true;
                    _dataTrailList = null;
                    // The last-run time is recorded only when a memorized report is selected and
                    // its id is not empty.
                    if (_selectedMemorizedReport?.ReportId != default && _selectedMemorizedReport.ReportId != Guid.Empty)
                    {
                        ManagerHelper.Instance.UpdateLastRunByMemorizedReport(AuditServiceHelper.userId, _selectedMemorizedReport.ReportId);
                    }
                }
                Cursor = Cursors.Default;
                Enabled = true;
                Logger.Info("End of call" + oCurrMethod.DeclaringType.Namespace + "." + oCurrMethod.Name + " " +
                    " - Searching audit report result.");
            }
            catch (Exception ex)
            {
                Cursor = Cursors.Default;
                Enabled = true;
                ErrorHandler.HandleException(ex, "Failed to execute audit search.");
            }
        }
        
        /// <summary>
        /// Both selection lists are emptied before the top-level nodes are unchecked. Child nodes
        /// are not set directly here.
        /// </summary>
        private void OnCategoryDeselectAllClicked(object sender, EventArgs e)
        {
            MethodBase oCurrMethod = MethodBase.GetCurrentMethod();
            Logger.Info("Start of call to " + oCurrMethod.DeclaringType.Namespace + "." + oCurrMethod.Name + " " +
                " - Deselecting all categories.");
            Logger.Info("Deselected all categories");
            try
            {
                selectedActionCategory.Clear();
                selectedActionFilter.Clear();
                foreach (TreeNode node in treeViewActions.Nodes)
                {
                    node.Checked = false;
                }
            }
            catch (Exception ex)
            {
                ErrorHandler.HandleException(ex, "Failed to deselect all categories.");
            }
        }

        /// <summary>
        /// Only top-level nodes are checked here. Neither selectedActionCategory nor
        /// selectedActionFilter is edited directly.
        /// </summary>
        private void OnCategorySelectedAllClicked(object sender, EventArgs e)
        {
            try
            {
                MethodBase oCurrMethod = MethodBase.GetCurrentMethod();
                Logger.Info("Start of call to " + oCurrMethod.DeclaringType.Namespace + "." + oCurrMethod.Name + " " +
                    " - Selecting all categories.");
                Logger.Info("Selected all categories");
                foreach (TreeNode node in treeViewActions.Nodes)
                {
                    node.Checked = true;
                }
            }
            catch (Exception ex)
            {
                ErrorHandler.HandleException(ex, "Failed to select all categories.");
            }
        }

        /// <summary>
        /// The events arrive as an IEnumerable, so they are counted by walking them once. A null
        /// sequence counts as 0. The result is both stored in _reportRecordsCount and returned.
        /// </summary>
        private int UpdateReportCount(IEnumerable<AuditEvent> result)
        {
            var count = 0;
            if (result != null)
            {
                foreach (var _ in result)
                {
                    count++;
                }
            }
            _reportRecordsCount = count;
            return count;
        }

        /// <summary>
        /// panel2's visibility decides the direction. Controls are reshuffled only after showing,
        /// because the filter then takes up space.
        /// </summary>
        private void OnFilterButtonClicked(object sender, EventArgs e)
        {
            try
            {
                if (!panel2.Visible)
                {
                    ShowReportFilter();
                    ReshuffleControls();
                }
                else
                {
                    HideReportFilter();
                }
            }
            catch (Exception ex)
            {
                ErrorHandler.HandleException(ex, "Failed to show/hide audit filter control.");
            }
        }

        /// <summary>
        /// Only the first selected event is used. With CAS settings present, detail is fetched only
        /// when the event has AuditEventDetails; otherwise detail stays null and no data trail is
        /// loaded. Without CAS, detail and data trail are both fetched by id. The tamper check
        /// receives whatever was gathered, and the finally block restores the cursor on every path.
        /// </summary>
        private async void OnAuditSelected(AuditEvent[] auditData)
        {
            Cursor = Cursors.WaitCursor;
            try
            {
                if (auditData != null)
                {
                    object auditDetail = null;
                    if (AuditServiceHelper.casAuthSetting != null)
                    {
                        if (auditData[0].AuditEventDetails != null)
                        {
                            auditDetail = await AuditServiceHelper.Instance.GetAuditRecordDetailFromCAS(auditData[0], true);
                        }                        
                    }
                    else
                    {
                        auditDetail = await AuditServiceHelper.Instance.GetAuditRecordDetail(auditData[0].Id, auditData[0].CategoryId, auditData[0].ActionId, true);
                        auditData[0].DataTrail = await AuditServiceHelper.Instance.GetDataTrail(auditData[0].Id, true);
                    }
                    
                    bool? tampered = await AuditServiceHelper.Instance.GetIsTampered(auditData[0], auditDetail, auditData[0].DataTrail, true);
                    _auditDetailControl.DisplayAudit(auditDetail, auditData[0].DataTrail, tampered);
                }
            }
            catch (Exception ex)
            {
                ErrorHandler.HandleException(ex, "Failed to handle audit selection event.");
            }
            finally
            {
                Cursor = Cursors.Default;
            }
        }

        /// <summary>
        /// Shutdown order: the service timer stops first, then the report template is deleted, the
        /// grid layout is serialized, the error handler instance is disposed and logging is stopped
        /// last.
        /// </summary>
        private void OnFormClosed(object sender, FormClosedEventArgs e)
        {
            try
            {
                AuditServiceHelper.StopTimer();
                var reportGenerator = new ReportGenerator();
                reportGenerator.deleteXSL_Template();
                _auditViewControl.Serialize();
                ErrorHandler.DisposeInstance();
                Logger.StopLogging();
            }
            catch (Exception ex)
            {
                ErrorHandler.HandleException(ex, "Failed to handle application closed event.");
            }
        }
               
        /// <summary>
        /// Clearing closes the side panels, then SetupControls rebuilds the filter controls and the
        /// save-options button is enabled again.
        /// </summary>
        private void OnClearClicked(object sender, EventArgs e)
        {
            try
            {
                CollapsRightPannal();
                SetupControls();
                btnSaveReportOptions.Enabled = true;
            }
            catch (Exception ex)
            {
                ErrorHandler.HandleException(ex, "Failed to clear filter settings.");
            }
        }

        /// <summary>
        /// The three side panels are closed by simulating clicks on their close buttons, so each
        /// button's own click handler runs.
        /// </summary>
        private void CollapsRightPannal()
        {
            btnFiltersClose.PerformClick();
            btnActionsClose.PerformClick();
            btnSettingsClose.PerformClick();
        }

        /// <summary>
        /// The dialog starts from the current enterprises. On OK the old selection is wiped before
        /// the new one is read, so an OK with no items leaves the filter empty. Names are joined
        /// with "; " and only trailing whitespace is trimmed. For example, North and South become
        /// "North; South;". Practices and users are then re-rendered with the local formatters,
        /// because their lists depend on the chosen enterprises. Nothing changes on Cancel.
        /// </summary>
        private void OnEnterpriseSelectClicked(object sender, EventArgs e)
        {
            try
            {
                MethodBase oCurrMethod = MethodBase.GetCurrentMethod();
                Logger.Info("Start of call to " + oCurrMethod.DeclaringType.Namespace + "." + oCurrMethod.Name + " " +
                    " - Selecting enterprise filter.");
                string GetFormattedName(Practice t) => t.Name;
                string GetUserWithGroupsName(UserWithGroups x) => Utilities.FormatUserName(x);

                // The undo history of the enterprise box is reset before the dialog opens, since
                // its text is about to be replaced as a whole.
                ResetUndoStack(txtEnterprises.Name);
                var selectionDialog = new UserSelectionForm(UserSelectionForm.ItemSearchType.Enterprise, this)
                {
                    PreviouslySelectedItems = _selectedEnterprises
                };
                if (selectionDialog.ShowDialog() == DialogResult.OK)
                {
                    _selectedEnterprises = null;
                    txtEnterprises.Text = string.Empty;
                    lblEnterpriseBreadcrumb.Text = "Enterprise: [None]";

                    if (selectionDialog.SelectedItems != null)
                    {
                        _selectedEnterprises = (Enterprise[])selectionDialog.SelectedItems.ToArray(typeof(Enterprise));
                        if (_selectedEnterprises != null)
                        {
                            var displayValues = string.Empty;
                            foreach (var enterprise in _selectedEnterprises)
                            {
                                displayValues += string.Concat(enterprise.Name, "; ");
                            }
                            txtEnterprises.Text = displayValues.TrimEnd();
                            Logger.Info("Selected Enterprise filter with values: " + displayValues);
                        }
                    }
                    UpdateSelectedFiltersBreadcrumb("Enterprise", txtEnterprises.Text);
                    UpdateFilterTextbox(_selectedPractices, GetFormattedName, ref txtPractices);
                    RefreshBreadcrumb(txtPractices.Name);
                    UpdateFilterTextbox(_selectedUsers, GetUserWithGroupsName, ref txtUsers);
                    RefreshBreadcrumb(txtUsers.Name);
                }
            }
            catch (Exception ex)
            {
                ErrorHandler.HandleException(ex, "Failed to handle enterprise selection event.");
            }
        }

        /// <summary>
        /// The dialog is limited to the chosen enterprises and starts from the current practices.
        /// Unlike the enterprise handler, the breadcrumb and the user box are refreshed even when
        /// the dialog is cancelled.
        /// </summary>
        private void OnPracticeSelectClicked(object sender, EventArgs e)
        {
            string GetFormattedName(UserWithGroups t) => Utilities.FormatUserName(t);

            try
            {
                MethodBase oCurrMethod = MethodBase.GetCurrentMethod();
                Logger.Info("Start of call to " + oCurrMethod.DeclaringType.Namespace + "." + oCurrMethod.Name + " " +
                    " - Selecting practice filter.");
                ResetUndoStack(txtPractices.Name);

                var selectionDialog = new UserSelectionForm(UserSelectionForm.ItemSearchType.Practice, this)
                {
                    FilteredEnterprises = _selectedEnterprises,
                    PreviouslySelectedItems = _selectedPractices
                };


                if (selectionDialog.ShowDialog() == DialogResult.OK)
                {
                    _selectedPractices = null;
                    txtPractices.Text = string.Empty;
                    lblPracticeBreadcrumb.Text = "Practice: [None]";
                    var toDisplay = string.Empty;

                    if (selectionDialog.SelectedItems != null)
                    {
                        _selectedPractices = (Practice[])selectionDialog.SelectedItems.ToArray(typeof(Practice));
                        if (_selectedPractices != null)
                        {
                            foreach (var practice in _selectedPractices)
                            {
                                toDisplay += string.Concat(practice.Name, "; ");
                            }
                        }
                        // This is set whenever the dialog returns items; with no practices it is
                        // an empty string.
                        txtPractices.Text = toDisplay.TrimEnd();
                        Logger.Info("Selected Practice filter with values: " + toDisplay);
                    }
                }

                UpdateSelectedFiltersBreadcrumb("Practice", txtPractices.Text);
                UpdateFilterTextbox(_selectedUsers, GetFormattedName, ref txtUsers);
                RefreshBreadcrumb(txtUsers.Name);
            }
            catch (Exception ex)
            {
                ErrorHandler.HandleException(ex, "Failed to handle practice selection event.");
            }
        }


        /// <summary>
        /// This dialog has no owner form. It receives the FilterEnterprises and FilterPractices
        /// properties rather than the raw selection fields. The user breadcrumb is refreshed
        /// whether or not OK was pressed.
        /// </summary>
        private void OnSelectUserClicked(object sender, EventArgs e)
        {
            try
            {
                MethodBase oCurrMethod = MethodBase.GetCurrentMethod();
                Logger.Info("Start of call to " + oCurrMethod.DeclaringType.Namespace + "." + oCurrMethod.Name + " " +
                    " - Selecting users filter.");
                ResetUndoStack(txtUsers.Name);
                var selectionDialog = new UserSelectionForm(UserSelectionForm.ItemSearchType.User, null)
                {
                    FilteredEnterprises = FilterEnterprises,
                    FilteredPractices = FilterPractices,
                    PreviouslySelectedItems = _selectedUsers
                };

                if (selectionDialog.ShowDialog() == DialogResult.OK)
                {
                    _selectedUsers = null;
                    txtUsers.Text = string.Empty;
                    lblUserBreadcrumb.Text = "User: [None]";

                    if (selectionDialog.SelectedItems != null)
                    {
                        _selectedUsers = (UserWithGroups[])selectionDialog.SelectedItems.ToArray(typeof(UserWithGroups));
                        if (_selectedUsers != null)
                        {
                            var displayValues = string.Empty;
                            foreach (var user in _selectedUsers)
                            {
                                // Users are shown through Utilities.FormatUserName, the same
                                // formatter used when other handlers re-render the user box.
                                displayValues += string.Concat(Utilities.FormatUserName(user), "; ");
                            }
                            txtUsers.Text = displayValues.TrimEnd();
                            Logger.Info("Selected Users filter with values: " + displayValues);
                        }
                    }
                }

                UpdateSelectedFiltersBreadcrumb("User", txtUsers.Text);
            }
            catch (Exception ex)
            {
                ErrorHandler.HandleException(ex, "Failed to select user(s).");
            }
        }

        /// <summary>
        /// Setting Checked inside this handler raises the same event again. _bHandleCheckEvent is
        /// cleared while the tree is being synced, so those nested calls return at once. It is set
        /// back at the end and in the catch, because leaving it false would stop all later clicks
        /// from syncing. _fieldsTreeCache mirrors the visible tree by node Name, and its copy of a
        /// parent may hold more children than the visible one.
        /// </summary>
        private void OnAfterNodeCheck(object sender, TreeViewEventArgs e)
        {
            try
            {
                if (!_bHandleCheckEvent)
                {
                    return;
                }

                TreeNodeCollection childNodes = null;
                _bHandleCheckEvent = false;

                // Checking a parent expands it and unchecking collapses it. Every visible child
                // and its cached twin then take the parent's state.
                if (e.Node.Nodes.Count > 0)
                {
                    childNodes = _fieldsTreeCache.Nodes.Find(e.Node.Name, false)[0].Nodes;

                    if (e.Node.Checked)
                        e.Node.ExpandAll();
                    else
                        e.Node.Collapse();

                    foreach (TreeNode treeNode in e.Node.Nodes)
                    {
                        treeNode.Checked = e.Node.Checked;
                        childNodes.Find(treeNode.Name, false)[0].Checked = e.Node.Checked;
                    }

                    // isChildChecked ends true only if every cached child is checked; it stops at
                    // the first unchecked one.
                    var isChildChecked = false;
                    foreach (TreeNode treeNode in childNodes)
                    {
                        isChildChecked = treeNode.Checked;

                        if (isChildChecked == false)
                        {
                            break;
                        }
                    }
                    _fieldsTreeCache.Nodes.Find(e.Node.Name, false)[0].Checked = e.Node.Checked;

                    // When the cache holds children the visible tree does not, the cached parent
                    // cannot count as fully checked. For example, the cache has 5 children and the
                    // view shows 3: checking the parent ticks those 3 and their cached twins, the
                    // other 2 stay unticked, and the cached parent is set back to false.
                    if ((childNodes.Count != e.Node.Nodes.Count) && (e.Node.Checked) && (!isChildChecked))
                    {
                        _fieldsTreeCache.Nodes.Find(e.Node.Name, false)[0].Checked = false;
                    }
                }
                else
                {
                    // For a leaf, only its cached twin under the cached parent is updated, and
                    // childNodes becomes the cached siblings used below.
                    _fieldsTreeCache.Nodes.Find(e.Node.Parent.Name, false)[0].Nodes.Find(e.Node.Name, false)[0].Checked = e.Node.Checked;
                    childNodes = _fieldsTreeCache.Nodes.Find(e.Node.Parent.Name, false)[0].Nodes;
                }

                // Unchecking any child unchecks its parent, both on screen and in the cache.
                if (!e.Node.Checked && e.Node.Parent != null)
                {
                    e.Node.Parent.Checked = false;
                    _fieldsTreeCache.Nodes.Find(e.Node.Parent.Name, false)[0].Checked = false;
                }

                // The visible parent is checked only when all visible siblings are checked. The
                // cached parent follows all cached siblings, so it can stay unchecked while the
                // visible one is checked.
                if (e.Node.Parent != null)
                {
                    bool parentChecked = true;
                    foreach (TreeNode treeNode in e.Node.Parent.Nodes)
                    {
                        if (!treeNode.Checked == true)
                        {
                            parentChecked = false;
                            break;
                        }
                    }
                    e.Node.Parent.Checked = parentChecked;

                    bool childChecked = false;
                    foreach (TreeNode treeNode in childNodes)
                    {
                        childChecked = treeNode.Checked;

                        if (childChecked == false)
                        {
                            break;
                        }
                    }
                    _fieldsTreeCache.Nodes.Find(e.Node.Parent.Name, false)[0].Checked = childChecked;
                }
                _bHandleCheckEvent = true;
                UpdateSelectedActionsBreadcrumb();
            }
            catch (Exception ex)
            {
                _bHandleCheckEvent = true;
                ErrorHandler.HandleException(ex, "Failed to handle node check event.");
            }
        }

        /// <summary>
        /// The tooltip lists every selected category joined by ";". The label shows at most two
        /// names. For example, Login, Print and Export give "Actions: [Login; Print...]", while an
        /// empty list gives "Actions: [None]". Any exception is ignored, leaving the label as it
        /// was.
        /// </summary>
        private void UpdateSelectedActionsBreadcrumb()
        {
            try
            {
                var selectedActions = FilterActions;
                string tooltipValues = string.Join(";", selectedActionCategory);
                filterToolTip.SetToolTip(lblActionsBreadCrumb, tooltipValues);
                if (selectedActionCategory.Count == 0)
                {
                    lblActionsBreadCrumb.Text = "Actions: [None]";
                }
                if (selectedActionCategory.Count() == 1)
                {
                    lblActionsBreadCrumb.Text = "Actions: [" + selectedActionCategory[0] + "]";
                }
                else if (selectedActionCategory.Count() == 2)
                {
                    lblActionsBreadCrumb.Text = "Actions: [" + selectedActionCategory[0] + "; " + selectedActionCategory[1] + "]";
                }
                else if (selectedActionCategory.Count() > 2)
                {
                    lblActionsBreadCrumb.Text = "Actions: [" + selectedActionCategory[0] + "; " + selectedActionCategory[1] + "...]";
                }


            }
            catch (Exception)
            {
            }
        }

        /// <summary>
        /// Above 10,000 records from the last search, the user must confirm before printing. The
        /// header records the current time, the login id and the filter of the last search.
        /// </summary>
        private void OnPrintReport(object sender, EventArgs e)
        {
            try
            {
                if (_results != null && _reportRecordsCount >= 10000 && MessageBox.Show("Due to the amount of audit records to be generated, the report may take several minutes to render.\nWould you like to continue?", Text, MessageBoxButtons.YesNo, MessageBoxIcon.Question) != DialogResult.Yes)
                {
                    return;
                }

                var reportGen = new ReportGenerator
                {
                    Header = new ReportInfoData(DateTime.Now, AuditServiceHelper.loginId, _exportFilter)
                };
                reportGen.PrintReport(_results);
            }
            catch (Exception ex)
            {
                ErrorHandler.HandleException(ex, "Failed to print audit report.");
            }
        }

        /// <summary>
        /// There are two prompts: the size warning for 10,000 or more records, then a note that the
        /// preview lists records without details. Either one can cancel.
        /// </summary>
        private void OnPrintPreview(object sender, EventArgs e)
        {
            try
            {
                if (_results != null && _reportRecordsCount >= 10000 && MessageBox.Show("Due to the amount of audit records to be generated, the report may take several minutes to render.\nWould you like to continue?", Text, MessageBoxButtons.YesNo, MessageBoxIcon.Question) != DialogResult.Yes)
                {
                    return;
                }

                string msgDescription = "Print Preview only displays the audit records.\nTo obtain the audit records with audit details, export to CSV or ASCII format.";
                var dr = MessageBox.Show(this, msgDescription, "Print Preview", MessageBoxButtons.OKCancel, MessageBoxIcon.Information);
                if (dr == DialogResult.OK)
                {
                    var reportGen = new ReportGenerator
                    {
                        Header = new ReportInfoData(DateTime.Now, AuditServiceHelper.loginId, _exportFilter)
                    };
                    reportGen.GenerateReportPreview(_results);
                }
            }
            catch (Exception ex)
            {
                ErrorHandler.HandleException(ex, "Failed to show audit print preview.");
            }
        }

        /// <summary>
        /// New cancellation and pause sources are created before any prompt, so the finally block
        /// always has a token source to dispose. The finally block also resets the progress bar and
        /// re-enables the form, including after an early return from the size prompt. After a new
        /// search, the export data is reloaded first; otherwise the bar just advances by 50. The
        /// completion message appears only when the export reports true, so null and false end
        /// silently.
        /// </summary>
        private async void OnExportToExcel(object sender, EventArgs e)
        {
            try
            {
                tokenCancel = new CancellationTokenSource();
                pauseTokeSource = new PauseTokenSource();
                if (_results != null && _reportRecordsCount >= 10000 && MessageBox.Show("Due to the amount of audit records to be generated, the report may take several minutes to render.\nWould you like to continue?", Text, MessageBoxButtons.YesNo, MessageBoxIcon.Question) != DialogResult.Yes)
                {
                    return;
                }

                string msgDescription = "The size of the audit details is intensive.\nThis may take several minutes.";
                var dr = MessageBox.Show(this, msgDescription, "Export To Excel", MessageBoxButtons.OKCancel, MessageBoxIcon.Information);
                if (dr == DialogResult.OK)
                {
                    EnableActionForm(false);
                    StartOrStopProgressBar(true);
                    if (_searchClicked == true)
                    {
                        await LoadExportData();
                    }
                    else
                    {
                        progressBarPanel.Step(50);
                    }

                    var reportGen = new ReportGenerator
                    {
                        Header = new ReportInfoData(DateTime.Now, AuditServiceHelper.loginId, _exportFilter)
                    };

                    var downloadCompleted = await reportGen.ExportToExcel(_results, tokenCancel, pauseTokeSource);
                    StartOrStopProgressBar(false);
                    if (downloadCompleted.HasValue && downloadCompleted.Value)
                    {
                        MessageBox.Show(this, "Download Completed.", "Export Reports", MessageBoxButtons.OK, MessageBoxIcon.Information);
                    }
                }
            }
            catch (OperationCanceledException ex)
            {
                cancelExportToolStripButton.Enabled = true;
                MessageBox.Show("Report Export Canceled Successfully...", "Cancel Export", MessageBoxButtons.OK, MessageBoxIcon.Information);
                Logger.Info(ex.Message, "Report Export Canceled Successfully.");
            }
            catch (Exception ex)
            {
                ErrorHandler.HandleException(ex, "Failed to show audit print preview.");
                Utilities.CloseWaitMessage();
            }
            finally
            {
                ResetProgressBar();
                EnableActionForm(true);
                tokenCancel.Dispose();
            }
        }
    }
}
