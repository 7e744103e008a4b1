/*
 * Exports the loaded audit search results to a CSV, ASCII or HTML file, and keeps the filter
 * panels, breadcrumb labels and action tree in step with what the user picks. An export runs in
 * order: the user confirms a large export, chooses a file, the form is locked, each event's detail
 * and data-trail rows are fetched with pause and cancel checks, and then the report is written on
 * a worker thread. The cancellation and pause sources, the `_dataTrailList` rows and the
 * `_searchClicked` flag are shared between these steps, and the `finally` block unlocks the form
 * on success, cancel or failure. The filter properties read the current control state and combine
 * it into one `AuditFilterData`.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Data;
using System.Drawing;
using System.Threading;
using System.Threading.Tasks;
using System.Windows.Forms;
using GalraNo.AuditReportTool.Common;
using GalraNo.AuditReportTool.Model;
using GalraNo.AuditReportTool.Report;
using GalraNo.AuditReportTool.Service;
using GalraNo.Contract.Audit.Common;
using GalraNo.Contract.Audit.Reporting;
using GalraNo.Core.Logging;
using GalraNo.iFX.Proxy;
using GalraNo.iFX.Utilities.LogViewer;
using System.Linq;
using System.Reflection;
using GalraNo.Contract.PersonLookup;
using GalraNo.AuditReportTool.Lookup;
using GalraNo.Audit.Cas.Authentication;
using Microsoft.Practices.Unity;
using GalraNo.Core.Context;

namespace GalraNo.AuditReportTool
{
    public partial class AuditReportToolForm : Form
    {
        #region Report Menu

        /// <summary>
        /// Runs as an async void menu and toolbar handler, so every failure has to be caught here;
        /// canceling shows its own message, and any other error goes to the error handler. The
        /// `finally` block always resets the progress bar and unlocks the form.
        /// </summary>
        private async void OnExport(object sender, EventArgs e)
        {
            try
            {
			    // Fresh token sources for each export, so a cancel from an earlier export does not
			    // stop this one.
			    tokenCancel = new CancellationTokenSource();
                pauseTokeSource = new PauseTokenSource();
                if (_results != null && _results.AuditEvents != null)
                {
                    // At 10000 or more records the user must agree to a slow render; any answer
                    // but Yes ends the handler, and the `finally` block still runs.
                    if (_reportRecordsCount >= 10000)
                    {
                        var confirmResult = MessageBox.Show(
                                "Due to the amount of audit records to be generated, the report may take several minutes to render.\nWould you like to continue?", this.Text,
                                MessageBoxButtons.YesNo,
                                MessageBoxIcon.Question);

                        if (confirmResult != DialogResult.Yes)
                            return;
                    }

                    // The clicked item's control name chooses the format: the two CSV names give
                    // CSV, the two ASCII names give ASCII, and any other sender, including the
                    // HTML items, falls through to HTML.
                    string menuItem = ((ToolStripItem)sender).Name;
                    ExportType reportType;

                    if (menuItem == "_csvExportMenuItem" || menuItem == "_csvExportTsButton")
                        reportType = ExportType.CSV;
                    else if (menuItem == "_asciiExportMenuItem" || menuItem == "_asciiExportTsButton")
                        reportType = ExportType.ASCII;
                    else
                        reportType = ExportType.HTML;

                    string fileName = CreateExportFiles(reportType);
                    // A null name means the save dialog was canceled, so nothing is locked or
                    // exported.
                    if (fileName != null)
                    {
                        // Locks the form and enables only the cancel button while the export runs.
                        EnableActionForm(false);
                        // Details and data trails are fetched only after a new search; a repeat
                        // export of the same results reuses `_dataTrailList` because
                        // LoadExportData clears this flag.
                        if (_searchClicked)
                        {
                            await LoadExportData();
                        }
                        Utilities.ShowWaitMessage(string.Format("Exporting Audit Report to {0}...", reportType), true);
                        await DownloadReport(reportType, fileName);
                        Utilities.CloseWaitMessage();
                        MessageBox.Show(this, "Download Completed.", "Export Reports", MessageBoxButtons.OK,
                            MessageBoxIcon.Asterisk);
                    }
                }
            }
            catch (OperationCanceledException operationCanceledexception)
            {
                Utilities.CloseWaitMessage();
                MessageBox.Show("Export Report Canceled Succesfully...", "Cancel Export", MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
                Logger.Info(operationCanceledexception.Message, "Report Export Canceled Successfully.");
            }
            catch (Exception wex)
            {
                ErrorHandler.HandleException(wex, "Failed to Create Export Report.");
                Utilities.CloseWaitMessage();
            }
            finally
            {
                ResetProgressBar();
                EnableActionForm(true);
            }
        }

        /// <summary>
        /// Turns all the panels, menus, export, print and preview commands on or off together, and
        /// sets the cancel button to the opposite state, so canceling is possible only while the
        /// form is locked.
        /// </summary>
        private void EnableActionForm(bool enable)
        {
            panel1.Enabled = enable;
            panel2.Enabled = enable;
            panel3.Enabled = enable;
            panel4.Enabled = enable;
            fileToolStripMenuItem.Enabled = enable;
            _filterToolStripButton.Enabled = enable;
            _csvExportMenuItem.Enabled = _htmlExportMenuItem.Enabled = _asciiExportMenuItem.Enabled = enable;
            _csvExportTsButton.Enabled = _htmlExportTsButton.Enabled = _asciiExportTsButton.Enabled = enable;
            // Without OpenXml the Excel commands also need Excel to be installed, so they stay
            // disabled on machines without it even when `enable` is true.
            _fileExportToExcelTspMenuItem.Enabled = _exportToExcelToolStripButton.Enabled = !_useOpenXml ? _excelInstalled && enable : enable;
            _previewReportToolStripButton.Enabled = _printReportToolStripButton.Enabled = _filePrintTsMenuItem.Enabled = _filePrintPreviewTspMenuItem.Enabled = enable;
            memorizedReportToolStripButton.Enabled = enable;
            cancelExportToolStripButton.Enabled = !enable;
        }

        /// <summary>
        /// Clears the progress bar and status text after an export ends in any way.
        /// </summary>
        private void ResetProgressBar()
        {
            progressBarPanel.Step(0);
            progressBarPanel.StopAnimation();
            progressBarPanel.Text = string.Empty;
            downloadStatusPanel.Text = string.Empty;
        }
        /// <summary>
        /// Asks the user for the target path and returns it, or null if the dialog is canceled;
        /// errors are logged and thrown again to OnExport.
        /// </summary>
        private string CreateExportFiles(ExportType reportType)
        {
            string result = null;

            try
            {
                string fileFilter;
                string fileExtension = string.Empty;

                // Each format has its own single filter and default extension; any type other than
                // CSV or ASCII gets HTML.
                switch (reportType)
                {
                    case ExportType.CSV:
                        fileFilter = "CSV Files| *.csv";
                        fileExtension = ".csv";
                        break;

                    case ExportType.ASCII:
                        fileFilter = "ASC Files| *.txt";
                        fileExtension = ".txt";
                        break;

                    default:
                        fileFilter = "HTML Files| *.html";
                        fileExtension = ".html";
                        break;
                }


                using (SaveFileDialog sfd = new SaveFileDialog())
                {
                    sfd.Filter = fileFilter;
                    sfd.FilterIndex = 3;
                    sfd.RestoreDirectory = true;
                    sfd.Title = $"Save Advanced Audit Report to {reportType.ToString()} File";
                    // The suggested name is the format plus a timestamp down to milliseconds with
                    // an AM/PM marker, so repeated exports get different default names.
                    sfd.FileName = $"AuditReport_{reportType.ToString()}-{DateTime.Now.ToString("yyyyMMddHHmmssffftt")}";
                    sfd.DefaultExt = fileExtension;

                    if (sfd.ShowDialog() == DialogResult.OK)
                    {
                        result = sfd.FileName;
                    }
                }
            }
            catch (Exception exception)
            {
                Logger.Error(exception.Message, "Error occoure while creating export files.");
                throw exception;
            }

            return result;
        }

        /// <summary>
        /// Fetches the detail text, data-trail rows and tamper flag for every result event, stores
        /// them on the events and in `_dataTrailList`, and moves the progress bar from 2 up to at
        /// most 90.
        /// </summary>
        private async Task<bool> LoadExportData()
        {
            try
            {
                StartOrStopProgressBar(true);
                progressBarPanel.Step(1);
                int counter = 0;
                int progressCounter = 2;
                progressBarPanel.Step(progressCounter);
                // A new list for each run, so rows from an earlier export are not repeated.
                _dataTrailList = new List<AuditDataTrail>();

                // `ToList` takes a copy, so the loop walks a fixed snapshot of the events.
                foreach (Model.AuditReport.AuditEvent audit in _results.AuditEvents.ToList())
                {
                    Object auditDetail = null;
                    var pauseToken = pauseTokeSource.Token;
                    // Checks pause and cancel once per event: a paused export waits here, and a
                    // cancel throws OperationCanceledException up to OnExport.
                    await pauseToken.WaitWhilePausedAsync();
                    var cancelToken = tokenCancel.Token;
                    if (cancelToken.IsCancellationRequested)
                    {
                        cancelToken.ThrowIfCancellationRequested();
                    }

                    // With no CAS setting, the data trail and record detail come from the audit
                    // service. With CAS, only events that have `AuditEventDetails` get a detail,
                    // and the event's current `DataTrail` is used as it is.
                    if (AuditServiceHelper.casAuthSetting == null)
                    {
                        audit.DataTrail = await AuditServiceHelper.Instance.GetDataTrail(audit.Id, false);
                        audit.DataTrailCount = audit.DataTrail.Count();
                        auditDetail = await AuditServiceHelper.Instance.GetAuditRecordDetail(audit.Id, audit.CategoryId, audit.ActionId, false);
                    }
                    else if (audit.AuditEventDetails != null)
                    {
                        auditDetail = await AuditServiceHelper.Instance.GetAuditRecordDetailFromCAS(audit, true);
                    }

                    // Starts as empty, so an event with no detail exports a blank details cell.
                    audit.AuditDetails = string.Empty;

                    if (auditDetail != null)
                    {
                        #region Fixed Columns

                        audit.AuditDetails = UpdateAuditDetails(auditDetail);

                        #endregion

                    }

                    #region Dynamic Columns

                    #region Trail

                    // Single quotes become spaces and CR and LF become the text `|r` and `|n`, so
                    // each trail value stays on one line. A trail whose Replace throws, for
                    // example on a null value, is logged and left out of the export while the loop
                    // goes on.
                    foreach (var Trail in audit.DataTrail)
                    {
                        try
                        {
                            _dataTrailList.Add(new AuditDataTrail
                            {
                                EventId = audit.Id,
                                Location = Trail.Location,
                                Field = Trail.Field,
                                OldValue = Trail.OldValue.Replace("'", " ").Replace("\r", "|r").Replace("\n", "|n"),
                                NewValue = Trail.NewValue.Replace("'", " ").Replace("\r", "|r").Replace("\n", "|n"),
                                Description = Trail.Description.Replace("'", " ").Replace("\r", "|r").Replace("\n", "|n")
                            });
                        }
                        catch (Exception ex)
                        {
                            Logger.Error("Error occored in Load DataTrail of Export" + ex.Message);
                        }
                    }

                    #endregion

                    // The tamper check is given the detail and trail that were just loaded, so it
                    // must run after them.
                    audit.IsTampered = await AuditServiceHelper.Instance.GetIsTampered(audit, auditDetail, audit.DataTrail, false);

                    #endregion

                    #region Progress Counter

                    // Events 0 to 2 show 2%; after that the share done is capped at 90 so the
                    // final 100 comes only from the download step. With 200 records, event 50
                    // gives 50*100/200 = 25.
                    progressCounter = counter <= 2 ? 2 : Math.Min(90, counter * 100 / _reportRecordsCount);
                    progressBarPanel.Step(progressCounter);
                    counter++;

                    #endregion
                }
                // Data is now loaded for these results, so a later export skips the fetch until a
                // new search sets the flag again.
                _searchClicked = false;
                return true;
            }
            catch (OperationCanceledException operationException)
            {
                // Cancellation is passed on unlogged so that OnExport shows the cancel message;
                // other errors are logged and then thrown.
                throw operationException;
            }
            catch (Exception exception)
            {
                Logger.Error(exception.Message, "Error occure while loading the export data for Exportreport.");
                throw exception;
            }

        }

        /// <summary>
        /// Turns the public readable properties of a detail object into lines of "Spaced Name:
        /// value, " joined with newlines, such as "Category: Patient, \nAction: View, ".
        /// </summary>
        private string UpdateAuditDetails(object data)
        {
            Dictionary<string, string> dict = new Dictionary<string, string>();

            if (data != null)
            {
                PropertyInfo[] properties = data.GetType().GetProperties();
                string category = string.Empty;

                foreach (var property in properties)
                {
                    if (property.CanRead)
                    {
                        var value = property.GetValue(data, null);
                        // Skips null or empty values, the empty Guid, values whose text matches
                        // DateTime.MinValue's text, and the EventId, Details, ExtensionData and
                        // IsRecordTampered properties.
                        if (value != null && value.ToString() != string.Empty && value.ToString() != Guid.Empty.ToString() && value.ToString().CompareTo(DateTime.MinValue.ToString()) != 0 && property.Name.ToUpper() != "EVENTID" && property.Name.ToUpper() != "DETAILS" && property.Name.ToUpper() != "EXTENSIONDATA" && property.Name.ToUpper() != "ISRECORDTAMPERED")
                        {
                            // Arrays show only their length, such as "(Count 3)".
                            if (property.PropertyType.IsArray)
                            {
                                dict.Add(Utilities.SpaceSentence(property.Name), "(Count " + (value as Array).Length + ")");
                            }
                            else
                            {
                                #region Correct Action Value

                                try
                                {
                                    // Category text is removed from the Action value, so Category
                                    // "Patient" and Action "PatientView" give "View". This works
                                    // only when the Category property is read before Action in the
                                    // reflection order.
                                    if (property.Name.ToUpper() == "CATEGORY")
                                    {
                                        category = value.ToString();
                                    }

                                    if (property.Name.ToUpper() == "ACTION" && category != string.Empty)
                                    {
                                        value = value.ToString().Replace(category, string.Empty);
                                    }
                                }
                                catch (Exception)
                                {

                                }

                                #endregion

                                // Single quotes become spaces here too, as in the trail values.
                                var valueString = Utilities.AutoFormatValueTypes(property.Name, value).Replace("'", " ");
                                // Keys are the spaced property names; if two properties map to the
                                // same key, `Add` throws.
                                dict.Add(Utilities.SpaceSentence(property.Name), valueString);
                            }
                        }

                    }
                }
            }
            return string.Join("\n", dict.Select(kvp => kvp.Key + ": " + kvp.Value + ", "));
        }

        /// <summary>
        /// Writes the report file on a thread-pool thread so the UI stays responsive. It checks
        /// pause and cancel once more before writing, and then finishes the progress bar back on
        /// the caller's context.
        /// </summary>
        private async Task DownloadReport(ExportType reportType, string fileName)
        {
            try
            {
                await Task.Run(async () =>
                {
                    await pauseTokeSource.Token.WaitWhilePausedAsync();
                    if (tokenCancel.Token.IsCancellationRequested)
                    {
                        tokenCancel.Token.ThrowIfCancellationRequested();
                    }
                    // The header holds the current time, the logged-in id and `_exportFilter`, and
                    // the generator gets the results together with the trail rows from
                    // LoadExportData.
                    new ReportGenerator { Header = new ReportInfoData(DateTime.Now, AuditServiceHelper.loginId, _exportFilter) }.ExportReport(_results, _dataTrailList, fileName, reportType);
                }, tokenCancel.Token);
                // Runs after the await, back on the UI thread, so it can touch the status
                // controls.
                StartOrStopProgressBar(false);
            }
            catch (Exception exception)
            {
                throw;
            }
        }

        /// <summary>
        /// With true it sets the bar to step by 1 and shows "Downloading..."; with false it shows
        /// 100 and "Downloaded..." and then clears at once. It returns 1 or 100.
        /// </summary>
        private int StartOrStopProgressBar(bool start)
        {
            int step = 1;
            if (start)
            {
                progressBarPanel.StopAnimation();
                progressBarPanel.StepSize = 1;
                progressBarPanel.Step();
                step = 1;
                progressBarPanel.Text = "Downloading...";
                downloadStatusPanel.Text = "Downloading...";
            }
            else
            {
                // The completed state is cleared straight away, so the idle bar is left at 0 with
                // empty text.
                step = 100;
                progressBarPanel.Step(100);
                progressBarPanel.Text = "Downloaded...";
                downloadStatusPanel.Text = "Downloaded...";
                progressBarPanel.Step(0);
                progressBarPanel.StopAnimation();
                progressBarPanel.Text = string.Empty;
                downloadStatusPanel.Text = string.Empty;

            }
            return step;
        }

        /// <summary>
        /// Turns the export, print and preview commands on or off as a group, with the same
        /// Excel-installed rule as EnableActionForm, but leaves panels and the cancel button alone.
        /// </summary>
        private void EnableDownloadButton(bool Enabled)
        {
            _csvExportMenuItem.Enabled = _htmlExportMenuItem.Enabled = _asciiExportMenuItem.Enabled = Enabled;
            _csvExportTsButton.Enabled = _htmlExportTsButton.Enabled = _asciiExportTsButton.Enabled = Enabled;
            _previewReportToolStripButton.Enabled = _printReportToolStripButton.Enabled = _filePrintTsMenuItem.Enabled = _filePrintPreviewTspMenuItem.Enabled = Enabled;
            _exportToExcelToolStripButton.Enabled = _fileExportToExcelTspMenuItem.Enabled = !_useOpenXml ? _excelInstalled & Enabled : Enabled;
        }

        #endregion

        #region HelpMenu Item Handlers

        /// <summary>
        /// Displays the Release Information dialog
        /// </summary>
        private void OnHelpAbout(object sender, EventArgs e)
        {
            try
            {
                // The About dialog is given the release version and is disposed after it closes.
                using (AboutForm aboutForm = new AboutForm(releaseVersion))
                {
                    aboutForm.ShowDialog();
                }
            }
            catch (Exception ex)
            {
                ErrorHandler.HandleException(ex, "Failed to display About dialog.");
            }
        }

        /// <summary>
        /// Displays the Trace dialog
        /// </summary>		
        private void OnHelpTrace(object sender, EventArgs e)
        {
            try
            {
                using (TraceForm logviewerForm = new TraceForm())
                {
                    logviewerForm.logViewerControl1.Message = String.Empty;
                    // Loads the tool's log file from the LogFiles folder under the application
                    // base directory into the viewer.
                    logviewerForm.logViewerControl1.DisplayData(AppDomain.CurrentDomain.BaseDirectory + "LogFiles\\AuditReportToolLogs.log");
                    logviewerForm.ShowDialog();
                }
            }
            catch (Exception ex)
            {
                ErrorHandler.HandleException(ex, "Failed to display Trace dialog.");
            }
        }

        #endregion

        #region Connectivity Failure Event Handler
        /// <summary>
        /// May be raised from a non-UI thread, so it sends itself to the form's thread before
        /// logging; the message is logged, not shown.
        /// </summary>
        void DisplayConnectivityMessage(ConnectivityFailureArgs args)
        {
            // Check if this calling thread was created not by the thread that created this control.
            // If so, ask the control to invoke this routine on its own thread.
            if (this.InvokeRequired)
            {
                // `Invoke` blocks until the UI thread has run the call again with the same args.
                this.Invoke(new Display(DisplayConnectivityMessage), new object[] { args });
                return;
            }
            Logger.Error(args.DisplayMessage);

        }

        private void ProcessConnectivityFailure(object sender, ConnectivityFailureArgs args)
        {
            DisplayConnectivityMessage(args);
        }

        private void ProcessConnectivityRestore(object sender, ConnectivityRestoreArgs args)
        {
        }
        #endregion

        #region Setting Menu Item handlers

        /// <summary>
        /// Marks Default and unmarks Debug so only one trace level is shown as checked, then
        /// returns the logger to its default levels.
        /// </summary>
        private void OnTraceSettingDefault(object sender, EventArgs e)
        {
            defaultToolStripMenuItem1.Checked = true;
            debugToolStripMenuItem1.Checked = false;
            Logger.LevelSettings.EnableDefaultLevels();
            Logger.Info("Audit Reporting Tool LogLevel is changed to default.");
        }

        /// <summary>
        /// Marks Debug and unmarks Default, then turns on every log level.
        /// </summary>
        private void OnTraceSettingDebug(object sender, EventArgs e)
        {
            defaultToolStripMenuItem1.Checked = false;
            debugToolStripMenuItem1.Checked = true;
            Logger.LevelSettings.EnableAllLevels();
            Logger.Info("Audit Reporting Tool LogLevel is changed to debug.");
        }
        #endregion

        #region Properties

        /// <summary>
        /// Gives other forms access to the search button.
        /// </summary>
        public Button SearchButton
        {
            get { return btnSearch; }
        }


        /// <summary>
        /// Gets the values of the selected enterprise filters, if any. Null if no
        /// enterprise filter is in effect.
        /// </summary>
        public Enterprise[] FilterEnterprises
        {
            get
            {
                return _selectedEnterprises;
            }
        }

        /// <summary>
        /// Gets the values of the selected practice filters, if any. Null if no
        /// practice filter is in effect.
        /// </summary>
        public Practice[] FilterPractices
        {
            get
            {
                return _selectedPractices;
            }
        }

        /// <summary>
        /// Gets the values of the selected user filters, if any. Null if no
        /// user filter is in effect.
        /// </summary>
        public UserWithGroups[] FilterUsers
        {
            get
            {
                return _selectedUsers;
            }
        }

        /// <summary>
        /// Gets the values of the selected person filters, if any. Null if no
        /// person filter is in effect.
        /// </summary>
        public PersonResult[] FilterPersons
        {
            get
            {
                return _selectedPersons;
            }
        }

        /// <summary>
        /// Gets the values of the selected Encounter filters, if any. Null if no
        /// Encounter filter is in effect.
        /// </summary>
        public Encounter[] FilterEncounters
        {
            get
            {
                return _selectedEncounters;
            }
        }

        /// <summary>
        /// Gets the values of the selected actions filters, if any. A single empty
        /// entry if no action filter is in effect.
        /// </summary>
        public AuditAction[] FilterActions
        {
            get
            {
                // Adds the tags of checked categories, then updates the shared
                // `selectedActionFilter` and `selectedActionCategory` lists from the cached tree.
                // Those lists keep their values between calls: checked actions are added once, and
                // unchecked ones are removed.
                ArrayList selectedActions = new ArrayList();

                foreach (TreeNode category in _fieldsTreeCache.Nodes)
                {
                    if (category.Checked && category.Tag != null)
                        selectedActions.Add(category.Tag);
                    bool bIn = false;
                    foreach (TreeNode action in category.Nodes)
                    {

                        if (action.Tag != null)
                        {
                            if (action.Checked)
                            {
                                if (!selectedActionFilter.Contains(action.Tag))
                                    selectedActionFilter.Add(action.Tag);
                                bIn = true;
                            }
                            else if (selectedActionFilter.Contains(action.Tag))
                                selectedActionFilter.Remove(action.Tag);
                        }
                    }

                    // A category's text is kept in `selectedActionCategory` only while at least
                    // one of its actions is checked.
                    if (bIn == true)
                    {
                        if (!selectedActionCategory.Contains(category.Text))
                            selectedActionCategory.Add(category.Text);

                    }
                    else if (selectedActionCategory.Contains(category.Text))
                        selectedActionCategory.Remove(category.Text);
                }


                if (selectedActionFilter.Count > 0)
                    selectedActions.AddRange(selectedActionFilter);
                // When nothing is selected, the result is a one-element array that holds
                // AuditAction's default value.
                if (selectedActions.Count == 0)
                    return new AuditAction[1];
                // Every collected tag must be an AuditAction, or the typed `ToArray` throws.
                return (AuditAction[])selectedActions.ToArray(typeof(AuditAction));

            }
        }

        /// <summary>
        /// Gets the values of the selected category filters, if any. Null if no
        /// category filter is in effect.
        /// </summary>
        public AuditCategory[] FilterCategories
        {
            get
            {
                ArrayList selectedCategories = new ArrayList();

                // Reads the displayed action tree rather than the cache. Each checked node's text
                // must match an AuditCategory name, or `Enum.Parse` throws.
                foreach (TreeNode category in treeViewActions.Nodes)
                {
                    if (category.Checked && category.Text != null)
                        selectedCategories.Add(Enum.Parse(typeof(AuditCategory), category.Text));
                }

                if (selectedCategories.Count == 0)
                {
                    return null;
                }

                return (AuditCategory[])selectedCategories.ToArray(typeof(AuditCategory));
            }
        }

        /// <summary>
        /// Gets the value of the include starting date filter
        /// </summary>
        public DateTime FilterStartDateTime
        {
            get
            {
                return dateTimePickerStartDate.Value;
            }
        }

        /// <summary>
        /// Gets the value of the include stop date filter
        /// </summary>
        public DateTime FilterStopDateTime
        {
            get
            {
                return dateTimePickerStop.Value;
            }
        }

        public bool FilterUseStartDate
        {
            get
            {
                // True only when the picker's check box is ticked, which means the start date
                // should be applied.
                return dateTimePickerStartDate.Checked;
            }
        }

        public bool FilterUseStopDate
        {
            get
            {
                return dateTimePickerStop.Checked;
            }
        }

        /// <summary>
        /// Groups all the filters.
        /// </summary>
        public AuditFilterData Filter
        {
            get
            {
                // Builds a new filter from the current controls on each read. The getter also runs
                // FilterActions, which updates the shared action lists.
                AuditFilterData filter = new AuditFilterData();

                filter.EnterpriseNames = FilterEnterprises;
                filter.PracticeNames = FilterPractices;
                filter.Users = FilterUsers;
                filter.Persons = FilterPersons;
                filter.Encounters = FilterEncounters;
                filter.StartDate = FilterStartDateTime;
                filter.StopDate = FilterStopDateTime;
                filter.UseStartDate = FilterUseStartDate;
                filter.UseStopDate = FilterUseStopDate;
                filter.Actions = FilterActions;
                // "All" or a blank limit gives 0; any other text must be a whole number, or
                // Convert throws FormatException.
                filter.LimitResultCount = comboBoxResultLimit.Text.ToString() == "All" || comboBoxResultLimit.Text.Trim() == string.Empty ? 0 : Convert.ToInt32(comboBoxResultLimit.Text);
                return filter;
            }
        }

        #endregion

        #region New and Updated Filter related methods

        /// <summary>
        /// Clears the panel buttons' backgrounds and stacks the buttons one under another, so
        /// closing a panel leaves no gaps.
        /// </summary>
        private void ReshuffleControls()
        {
            btnFilters.BackColor = Color.FromArgb(0, 225, 225, 225);
            btnActions.BackColor = Color.FromArgb(0, 225, 225, 225);
            btnSettings.BackColor = Color.FromArgb(0, 225, 225, 225);

            btnActions.Top = btnFilters.Bottom;
            btnSettings.Top = btnActions.Bottom;
            btnSaveReportOptions.Top = btnSettings.Bottom;
            btnSearch.Top = btnSaveReportOptions.Bottom;
            btnClear.Top = btnSearch.Bottom;
        }

        //Filter Panel
        private void btnFiltersClose_Click(object sender, EventArgs e)
        {
            pnlFilters.Visible = false;
            ReshuffleControls();
        }

        //Action Panel
        private void btnActionsClose_Click(object sender, EventArgs e)
        {
            pnlActions.Visible = false;
            ReshuffleControls();
        }

        //Settings Panel
        private void btnSettingsClose_Click(object sender, EventArgs e)
        {
            pnlSettings.Visible = false;
            ReshuffleControls();
        }

        //Persons
        private void btnPersonsFilersSelect_Click(object sender, EventArgs e) // this is the select button
        {
            try
            {
                // Logs the namespace and method name at the start of the person search.
                MethodBase method = MethodBase.GetCurrentMethod();
                Logger.Info(string.Concat("Start of call to " + method.DeclaringType.Namespace + "." + method.Name + " ", " - Searching persons."));

                ResetUndoStack(txtPersons.Name);
                // The lookup dialog is given this form, and it is modal to this form.
                PersonLookup personLookup = new PersonLookup(this);
                personLookup.StartPosition = FormStartPosition.CenterParent;
                personLookup.ShowDialog(this);
            }
            catch (Exception ex)
            {
                ErrorHandler.HandleException(ex, "Failed to select person(s).");
            }
        }

        /// <summary>
        /// Rebuilds the person text, the id list and `_selectedPersons` from
        /// `selectedPersonsCache`. Two persons give "A; B;", because only the trailing space is
        /// trimmed.
        /// </summary>
        public void UpdatePersonTextBox()
        {
            string personDisplay = string.Empty;
            // A new id list each time, so people who were removed do not stay in it.
            selectedPersonId = new List<Guid>();
            foreach (PersonResult person in selectedPersonsCache)
            {
                personDisplay += person.Name + "; ";
                selectedPersonId.Add(person.PersonId);
            }
            txtPersons.Text = personDisplay.TrimEnd();
            _selectedPersons = selectedPersonsCache.ToArray();
            UpdateSelectedFiltersBreadcrumb("Person", txtPersons.Text.ToString());
            Logger.Info("Selected Persons filter with values: " + personDisplay);
        }


        //Encounters
        public void UpdateEncounterTextBox()
        {
            string encounterDisplay = string.Empty;
            foreach (Encounter encounter in selectedEncounterCache)
            {
                encounterDisplay += encounter.EncounterNumber + "; ";
            }
            txtEncounters.Text = encounterDisplay.TrimEnd();
            _selectedEncounters = selectedEncounterCache.ToArray();
            UpdateSelectedFiltersBreadcrumb("Encounter", txtEncounters.Text.ToString());
            Logger.Info("Selected Encounter filter with values: " + encounterDisplay);
        }

        //Enterprises
        private void btnEnterpriseClear_Click(object sender, EventArgs e)
        {
            // Acts only when the field has text and the user confirms. Clearing the enterprise
            // also clears the practice and user filters.
            if (txtEnterprises.Text.Length > 0 && MessageBox.Show(
                "Proceed with clearing the Enterprise Filter?",
                "Clear Enterprise Filter",
                MessageBoxButtons.YesNo) == DialogResult.Yes)
            {
                ResetUndoStack(txtEnterprises.Name);
                txtEnterprises.Text = string.Empty;
                lblEnterpriseBreadcrumb.Text = "Enterprise: [None]";
                _selectedEnterprises = null;
                filterToolTip.SetToolTip(lblEnterpriseBreadcrumb, txtEnterprises.Text);
                ClearPracticeField();
                ClearUserField();

            }
        }

        //Practices
        private void btnPracticesClose_Click(object sender, EventArgs e)
        {
            // Clearing practices also clears the user filter.
            if (txtPractices.Text.Length > 0 && MessageBox.Show(
                "Proceed with clearing the Practice Filter?",
                "Clear Practice Filter",
                MessageBoxButtons.YesNo) == DialogResult.Yes)
            {
                ClearPracticeField();
                ClearUserField();

            }
        }

        //Users
        private void btnUsersClose_Click(object sender, EventArgs e)
        {
            if (txtUsers.Text.Length > 0 && MessageBox.Show(
                "Proceed with clearing the User Filter?",
                "Clear User Filter",
                MessageBoxButtons.YesNo) == DialogResult.Yes)
            {
                ClearUserField();
            }
        }

        /// <summary>
        /// Empties the practice field, its breadcrumb and tooltip, and sets the selection to null.
        /// </summary>
        private void ClearPracticeField()
        {
            ResetUndoStack(txtPractices.Name);
            txtPractices.Text = "";
            lblPracticeBreadcrumb.Text = "Practice: [None]";
            _selectedPractices = null;
            filterToolTip.SetToolTip(lblPracticeBreadcrumb, txtPractices.Text);
        }

        /// <summary>
        /// Empties the user field, its breadcrumb and tooltip, and sets the selection to null.
        /// </summary>
        private void ClearUserField()
        {
            ResetUndoStack(txtUsers.Name);
            txtUsers.Text = string.Empty;
            lblUserBreadcrumb.Text = "User: [None]";
            filterToolTip.SetToolTip(lblUserBreadcrumb, txtUsers.Text.ToString());
            _selectedUsers = null;
        }

        //Persons
        private void btnPersonsClear_Click(object sender, EventArgs e)
        {
            // Clearing persons also clears the encounter filter; both caches are replaced with
            // empty lists.
            if (txtPersons.Text.Length > 0 && MessageBox.Show(
              "Proceed with clearing the Person Filter?",
              "Clear Person Filter",
              MessageBoxButtons.YesNo) == DialogResult.Yes)
            {
                ResetUndoStack(txtPersons.Name);
                selectedPersonsCache = new List<PersonResult>();
                txtPersons.Text = string.Empty;
                lblPersonBreadcrumb.Text = "Person: [None]";
                _selectedPersons = null;
                filterToolTip.SetToolTip(lblPersonBreadcrumb, txtPersons.Text);

                selectedEncounterCache = new List<Encounter>();
                _selectedEncounters = null;
                txtEncounters.Text = string.Empty;
                lblEncounterBreadcrumb.Text = "Encounter: [None]";
                filterToolTip.SetToolTip(lblEncounterBreadcrumb, txtEncounters.Text);
            }
        }

        //Action Panel
        private void txtActionsSearch_Enter(object sender, EventArgs e)
        {
            // Removes the grey placeholder text when the box gets focus.
            if (txtActionsSearch.Text == defaultSearchText)
            {
                txtActionsSearch.Text = "";
                txtActionsSearch.ForeColor = Color.Black;
            }
        }

        private void txtActionsSearch_Leave(object sender, EventArgs e)
        {
            OnActionSeachLeave();
        }

        /// <summary>
        /// Restores the displayed action tree from copies of the cached nodes. Nodes are removed
        /// from the end, and `BeginUpdate`/`EndUpdate` stop the tree from redrawing between the
        /// steps.
        /// </summary>
        private void ReloadActionTreeView()
        {
            treeViewActions.BeginUpdate();
            for (int i = treeViewActions.Nodes.Count - 1; i > -1; i--)
                treeViewActions.Nodes.RemoveAt(i);
            foreach (TreeNode node in _fieldsTreeCache.Nodes)
                treeViewActions.Nodes.Add((TreeNode)node.Clone());
            treeViewActions.EndUpdate();
        }

        /// <summary>
        /// Puts the grey placeholder back when the box is left empty.
        /// </summary>
        public void OnActionSeachLeave()
        {
            if (txtActionsSearch.Text == "")
            {
                txtActionsSearch.Text = defaultSearchText;
                txtActionsSearch.ForeColor = Color.Silver;
            }
        }

        /// <summary>
        /// Resets the search box, hides the clear button and restores the full action tree.
        /// </summary>
        private void btnActionsSearchClear_Click(object sender, EventArgs e)
        {
            txtActionsSearch.Text = defaultSearchText;
            txtActionsSearch.ForeColor = Color.Silver;
            btnActionsSearchClear.Visible = false;
            ReloadActionTreeView();
        }

        /// <summary>
        /// Any key press shows the clear button, even one that leaves the box empty.
        /// </summary>
        private void txtActionsSearch_KeyPress(object sender, KeyPressEventArgs e)
        {
            //Make the clear button visible if there are still characters in the search textbox
            btnActionsSearchClear.Visible = true;
        }

        private void btnActionsExpandAllTooltip_Click(object sender, EventArgs e)
        {
            treeViewActions.ExpandAll();
        }

        /// <summary>
        /// Needs at least one root node, because `Nodes[0]` throws on an empty tree.
        /// </summary>
        private void btnActionsCollapseAllTooptip_Click(object sender, EventArgs e)
        {
            treeViewActions.CollapseAll();
            treeViewActions.SelectedNode = treeViewActions.Nodes[0];
        }

        /// <summary>
        /// Updates the breadcrumb with the chosen start date, or with [None] when the check box is
        /// off.
        /// </summary>
        private void dateTimePickerStartDate_ValueChanged(object sender, EventArgs e)
        {
            if (dateTimePickerStartDate.Checked)
            {
                lblStartDateRange.Text = "Start Date:[" + dateTimePickerStartDate.Value.ToString("MM/dd/yyyy hh:mm tt") + "]";
            }
            else
            {
                lblStartDateRange.Text = "Start Date:[None]";
            }
        }

        /// <summary>
        /// Updates the breadcrumb with the chosen stop date, or with [None] when the check box is
        /// off.
        /// </summary>
        private void dateTimePickerStop_ValueChanged(object sender, EventArgs e)
        {
            if (dateTimePickerStop.Checked)
            {
                lblStopDateRange.Text = "Stop Date:[" + dateTimePickerStop.Value.ToString("MM/dd/yyyy hh:mm tt") + "]";
            }
            else
            {
                lblStopDateRange.Text = "Stop Date:[None]";
            }
        }
        #endregion
    }
}
