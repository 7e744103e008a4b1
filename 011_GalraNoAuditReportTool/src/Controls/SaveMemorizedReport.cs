/*
 * Dialog that collects a name, a report type and per-user run, modify and save permissions for a
 * memorized report, and hands the result back through MemorizedReport and DialogResult. The
 * constructor fills the report-type list from the practice's report types and the three checked
 * user lists from the active users, then, when an existing report is passed, preloads its name,
 * type and checked users. Saving requires a name and a type, merges the three checked lists into
 * one access entry per user, rejects users given save or modify without run, and looks for another
 * report of the practice with the same name and type. The dialog closes with OK when the name is
 * free, with Yes when the match is the report being edited, and otherwise stays open with a
 * warning.
 */
using GalraNo.AuditReportTool.Common;
using GalraNo.AuditReportTool.Controls.CComboBox;
using GalraNo.AuditReportTool.Model.MemorizedReport;
using GalraNo.AuditReportTool.Service;
using GalraNo.Core.Logging;
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.ComponentModel;
using System.Linq;
using System.Reflection;
using System.Windows.Forms;

namespace GalraNo.AuditReportTool.Controls
{
    /// <summary>
    /// Memorize reports window.
    /// </summary>
    public partial class SaveMemorizedReport : Form
    {
        #region "Constructor"
        /// <summary>
        /// Null for a new report. It is set by the constructor when editing, and by the save
        /// handler to the report built from the form, so after an OK or Yes close it holds the
        /// report the user entered.
        /// </summary>
        public MemorizedReportDTO MemorizedReport { get; set; }

        public SaveMemorizedReport(MemorizedReportDTO selectedMemorizedReport)
        {
            InitializeComponent();
            // Both lists must be filled before the existing report is applied below, because
            // selecting the type and checking users look items up in these lists.
            LoadReportType();
            LoadUserAccessDropBox();

            if (selectedMemorizedReport != null)
            {
                this.MemorizedReport = selectedMemorizedReport;
                this.saveAsNameTextBox.Text = selectedMemorizedReport.Description;
                // FindString does a case-insensitive prefix match on item text and returns -1 when
                // nothing matches, which leaves no type selected, so the user must pick one before
                // saving.
                _reportTypeCombo.SelectedIndex = _reportTypeCombo.FindString(selectedMemorizedReport.ReportType);
                LoadPermission();
            }
        }
        #endregion

        #region "Events"

        /// <summary>
        /// Handles the Click event of the OnCancelClicked control.
        /// </summary>
        /// <param name="sender">The source of the event.</param>
        /// <param name="e">The <see cref="System.EventArgs"/> instance containing the event data.</param>
        private void OnCancelClicked(object sender, EventArgs e)
        {
            try
            {
                // Setting the result before Close lets the caller tell a cancel apart from the OK
                // and Yes results set on save.
                DialogResult = DialogResult.Cancel;
                Close();
            }
            catch (Exception ex)
            {
                ErrorHandler.HandleException(ex, "Fail to close save memorize window.");
            }
        }

        /// <summary>
        /// Handles the Click event of the OnSaveClicked control.
        /// </summary>
        /// <param name="sender">The source of the event.</param>
        /// <param name="e">The <see cref="System.EventArgs"/> instance containing the event data.</param>
        private void OnSaveClicked(object sender, EventArgs e)
        {
            try
            {
                // The two fields with red labels are the only required ones; the user lists may
                // all be empty, which saves a report with no access entries.
                if (String.IsNullOrEmpty(saveAsNameTextBox.Text) || _reportTypeCombo.SelectedItem == null)
                {
                    MessageBox.Show("Not enough information collected. All fields with Red Labels require an entry.", "Save Memorized Report.", MessageBoxButtons.OK, MessageBoxIcon.Warning);
                }
                else
                {
                    MemorizedReportDTO report = SetReportValue();
                    // On a failed check a warning has already been shown, and the dialog stays
                    // open with no further message.
                    if (ValidateUserPermission(report.UserAccess))
                    {
                        ObservableCollection<MemorizedReportDTO> allReports = ManagerHelper.Instance.GetAllReports(AuditServiceHelper.loginDefaults.PracticeId);

                        // Name and type are compared by exact, case-sensitive string equality;
                        // SelectedItem.ToString() on a ListItem gives its Text, the same value
                        // SetReportValue stores in ReportType.
                        if (allReports.Any(x => x.Description == saveAsNameTextBox.Text && x.ReportType == _reportTypeCombo.SelectedItem.ToString()))
                        {
                            MemorizedReportDTO temp = allReports.LastOrDefault(x => x.Description == saveAsNameTextBox.Text && x.ReportType == _reportTypeCombo.SelectedItem.ToString());

                            // A new report whose name is taken: the built report is kept in
                            // MemorizedReport and the dialog stays open so the user can rename it.
                            // Any later click then goes through the branches for an edited report.
                            if (MemorizedReport == null)
                            {
                                MemorizedReport = report;
                                MessageBox.Show("This report name already exists.", "Save Memorized Report.", MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                            }
                            else if (temp.ReportId != MemorizedReport.ReportId)
                            {
                                report.ReportId = MemorizedReport.ReportId;
                                MemorizedReport = report;
                                MessageBox.Show("This report name already exists.", "Save Memorized Report.", MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                            }
                            else if (temp.ReportId == MemorizedReport.ReportId)
                            {
                                MemorizedReport = report;
                                DialogResult = DialogResult.Yes;
                                Close();
                            }
                        }
                        else
                        {
                            // No report with this name and type exists, so OK marks a new report.
                            MemorizedReport = report;
                            DialogResult = DialogResult.OK;
                            Close();
                        }
                    }
                }
            }
            catch (Exception ex)
            {
                ErrorHandler.HandleException(ex, "Fail to Save save memorize Report.");
            }
        }
        #endregion

        #region Private Methods

        /// <summary>
        /// Builds a report from the current form values. ReportTypeId is parsed back from the Guid
        /// string stored as the ListItem value by LoadReportType, and Filter starts empty.
        /// </summary>
        private MemorizedReportDTO SetReportValue()
        {
            MemorizedReportDTO report = new MemorizedReportDTO()
            {
                ReportTypeId = new Guid(((System.Web.UI.WebControls.ListItem)this._reportTypeCombo.SelectedItem).Value),
                ReportType = ((System.Web.UI.WebControls.ListItem)this._reportTypeCombo.SelectedItem).Text,
                Description = this.saveAsNameTextBox.Text,
                ModifiedDate = DateTime.Now,
                IsDeleted = false,
                Filter = new ReportFiltersDTO(),
                UserAccess = new List<MemorizedReportUserAccessDTO>()
            };

            // Keyed by user id so a user checked in several lists gets one entry with several
            // flags; for example, user 5 checked under Run and Save ends up as one entry with
            // AllowToRun and AllowToSave set.
            Dictionary<int, MemorizedReportUserAccessDTO> userPermissions = new Dictionary<int, MemorizedReportUserAccessDTO>();
            AddPremission("Run", allowToRunComboBox, userPermissions);
            AddPremission("Modify", allowToModifyComboBox, userPermissions);
            AddPremission("Save", allowToSaveComboBox, userPermissions);

            report.UserAccess.AddRange(userPermissions.Values);

            // Only applies when an existing report with access entries was being edited.
            if (MemorizedReport != null && MemorizedReport.UserAccess != null && MemorizedReport.UserAccess.Count > 0)
            {
                // Every user who had an entry but is no longer checked anywhere is added back with
                // all three flags cleared, so the list keeps that user's entry instead of dropping
                // it. These are the old report's own objects, changed in place.
                foreach (MemorizedReportUserAccessDTO item in MemorizedReport.UserAccess)
                {
                    // SingleOrDefault throws if the list holds the same user twice;
                    // report.UserAccess cannot, since it was built from the dictionary. Any such
                    // exception reaches the catch in OnSaveClicked.
                    MemorizedReportUserAccessDTO oldItem = report.UserAccess.SingleOrDefault(x => x.UserId == item.UserId);
                    if (oldItem == null)
                    {
                        item.AllowToRun = false;
                        item.AllowToModified = false;
                        item.AllowToSave = false;
                        report.UserAccess.Add(item);
                    }
                }

                // For users who already had an entry, save or modify without run is reset here to
                // no access at all. Only users new to the report can therefore reach the warning
                // in ValidateUserPermission.
                foreach (MemorizedReportUserAccessDTO userItem in report.UserAccess)
                {
                    if (MemorizedReport.UserAccess.SingleOrDefault(x => x.UserId == userItem.UserId) != null)
                    {
                        if (userItem.AllowToSave || userItem.AllowToModified)
                        {
                            if (!userItem.AllowToRun)
                            {
                                userItem.AllowToRun = false;
                                userItem.AllowToModified = false;
                                userItem.AllowToSave = false;
                            }
                        }
                    }
                }
            }
            return report;
        }

        /// <summary>
        /// Returns false when any entry grants save or modify without run. All such users are
        /// gathered into one warning, one formatted name per line, rather than one message each.
        /// </summary>
        private bool ValidateUserPermission(List<MemorizedReportUserAccessDTO> userAccess)
        {
            bool valid = true;
            string userAccessMessage = string.Empty;
            foreach (MemorizedReportUserAccessDTO access in userAccess)
            {
                if ((access.AllowToSave || access.AllowToModified) && !access.AllowToRun)
                {
                    // The name is looked up among the active users by id.
                    userAccessMessage = userAccessMessage + "\n" + Utilities.FormatUserName(AuditServiceHelper.acticeUsers.FirstOrDefault(x => x.UserId == access.UserId));
                    valid = false;
                }
            }

            if (!valid)
            {
                MessageBox.Show(string.Concat("The following list of user and/or groups is selected to save/modify the report but is not selected to run the report. \n If a user or group is selected to save/modify the report they must also be selected to run the report.", userAccessMessage), "Save Memorized Report.", MessageBoxButtons.OK, MessageBoxIcon.Warning);
            }

            return valid;
        }

        /// <summary>
        /// Checks, in each of the three lists, the users the loaded report grants that right to.
        /// The constructor calls it only after MemorizedReport has been set.
        /// </summary>
        private void LoadPermission()
        {
            foreach (MemorizedReportUserAccessDTO access in this.MemorizedReport.UserAccess)
            {
                // Linear scan for the position of the item whose value equals the user id. If none
                // matches, the counter ends equal to Count and nothing is checked; for example,
                // with item values 3, 5 and 9, user 5 gives index 1 and user 4 gives 3.
                int userid = 0;
                if (access.AllowToRun)
                {
                    foreach (CCBoxItem item in this.allowToRunComboBox.Items)
                    {
                        if (item.Value == access.UserId)
                        {
                            break;
                        }

                        userid++;
                    }

                    if (userid < this.allowToRunComboBox.Items.Count)
                    {
                        this.allowToRunComboBox.SetItemChecked(userid, true);
                    }
                }

                // The counter is reset because each list is scanned on its own.
                if (access.AllowToModified)
                {
                    userid = 0;
                    foreach (CCBoxItem item in this.allowToModifyComboBox.Items)
                    {
                        if (item.Value == access.UserId)
                        {
                            break;
                        }

                        userid++;
                    }

                    if (userid < this.allowToModifyComboBox.Items.Count)
                    {
                        this.allowToModifyComboBox.SetItemChecked(userid, true);
                    }
                }

                if (access.AllowToSave)
                {
                    userid = 0;
                    foreach (CCBoxItem item in this.allowToSaveComboBox.Items)
                    {
                        if (item.Value == access.UserId)
                        {
                            break;
                        }

                        userid++;
                    }

                    if (userid < this.allowToSaveComboBox.Items.Count)
                    {
                        this.allowToSaveComboBox.SetItemChecked(userid, true);
                    }
                }
            }
        }

        /// <summary>
        /// Fills the type list only while it is empty, so calling it again adds no duplicates.
        /// </summary>
        private void LoadReportType()
        {
            try
            {
                MethodBase currentMethod = MethodBase.GetCurrentMethod();
                Logger.Info("Start of call to " + currentMethod.DeclaringType.Namespace + "." + currentMethod.Name + " " + " - Load ReportType.");

                if (_reportTypeCombo.Items == null || _reportTypeCombo.Items.Count <= 0)
                {
                    // Sorted by description. Each item keeps the description as its text and the
                    // type id as its value, which SetReportValue turns back into a Guid.
                    foreach (ReportTypeDTO reportType in ManagerHelper.Instance.GetAllReportType(AuditServiceHelper.loginDefaults.PracticeId).OrderBy(x => x.Description).ToList())
                    {
                        _reportTypeCombo.Items.Add(new System.Web.UI.WebControls.ListItem(reportType.Description, reportType.ReportTypeId.ToString()));
                    }
                }

                Logger.Info("End of call to " + currentMethod.DeclaringType.Namespace + "." + currentMethod.Name + " " + " - Load ReportReport.");
            }
            catch (Exception ex)
            {
                // A failure is logged and handed to the error handler; the list may then stay
                // empty, and save is blocked by the missing type.
                Logger.Error("Unable to Load ReportType. Error: " + ex.Message);
                ErrorHandler.HandleException(ex, "Fail to Load ReportType.");
            }
        }

        /// <summary>
        /// When the active user list is null the three lists are left as they are.
        /// </summary>
        private void LoadUserAccessDropBox()
        {
            try
            {
                if (AuditServiceHelper.acticeUsers != null)
                {
                    this.allowToRunComboBox.Items.Clear();
                    this.allowToModifyComboBox.Items.Clear();
                    this.allowToSaveComboBox.Items.Clear();
                    foreach (var User in AuditServiceHelper.acticeUsers)
                    {
                        // The same item object is added to all three lists, so the lists share
                        // their items and hold them in the same order.
                        CCBoxItem item = new CCBoxItem(Common.Utilities.FormatUserName(User), User.UserId);
                        this.allowToRunComboBox.Items.Add(item);
                        this.allowToModifyComboBox.Items.Add(item);
                        this.allowToSaveComboBox.Items.Add(item);
                    }

                    this.allowToRunComboBox.DisplayMember = "Name";
                    this.allowToRunComboBox.ValueSeparator = ", ";
                    this.allowToModifyComboBox.DisplayMember = "Name";
                    this.allowToModifyComboBox.ValueSeparator = ", ";
                    this.allowToSaveComboBox.DisplayMember = "Name";
                    this.allowToSaveComboBox.ValueSeparator = ", ";
                }
            }
            catch (Exception exception)
            {
                // Errors are only shown to the user, first the exception message and then, if
                // present, the inner one; the constructor goes on with whatever items were added.
                MessageBox.Show(exception.Message, "Exception", MessageBoxButtons.OK);
                if (exception.InnerException != null)
                {
                    MessageBox.Show(exception.InnerException.Message, "Inner Exception", MessageBoxButtons.OK);
                }
            }
        }

        /// <summary>
        /// Merges the checked users of one list into the dictionary under the given right. Users
        /// already present from an earlier call get only the new flag set on their existing entry,
        /// so Run, Modify and Save can be applied in any order.
        /// </summary>
        private void AddPremission(string access, CheckedComboBox dropDownList, Dictionary<int, MemorizedReportUserAccessDTO> userPermissions)
        {
            foreach (CCBoxItem user in dropDownList.CheckedItems)
            {
                MemorizedReportUserAccessDTO tempdate;
                if (userPermissions.ContainsKey(user.Value))
                {
                    tempdate = userPermissions[user.Value];
                    switch (access)
                    {
                        case "Modify":
                            tempdate.AllowToModified = true;
                            break;

                        case "Save":
                            tempdate.AllowToSave = true;
                            break;

                        case "Run":
                        // Any access string other than Modify or Save grants run.
                        default:
                            tempdate.AllowToRun = true;
                            break;
                    }

                    continue;
                }

                // A user seen for the first time gets a new entry stamped with the logged-in
                // user's id and the current time for both creation and change.
                tempdate = new MemorizedReportUserAccessDTO()
                {
                    UserId = user.Value,
                    CreatedBy = AuditServiceHelper.userId,
                    ModifiedBy = AuditServiceHelper.userId,
                    CreatedDate = DateTime.Now,
                    ModifiedDate = DateTime.Now
                };

                switch (access)
                {
                    case "Modify":
                        tempdate.AllowToModified = true;
                        break;

                    case "Save":
                        tempdate.AllowToSave = true;
                        break;

                    case "Run":
                    default:
                        tempdate.AllowToRun = true;
                        break;
                }

                userPermissions[user.Value] = tempdate;
            }
        }

        /// <summary>
        /// Shared by both menu items of the run list. The sender's name, compared
        /// case-insensitively, picks the action, and any name other than the select-all item
        /// deselects, so renaming that item makes both entries deselect. The two handlers below
        /// work the same way for their lists.
        /// </summary>
        private void AllowToRunContextMenuStrip_Click(object sender, EventArgs e)
        {
            if (string.Equals(((ToolStripItem)sender).Name, "selectAllRunToolStripMenuItem", StringComparison.OrdinalIgnoreCase))
            {
                allowToRunComboBox.SelectAll(false);
            }
            else
            {
                allowToRunComboBox.DeSelectAll(false);
            }
        }

        private void AllowToModifyContextMenuStrip_Click(object sender, EventArgs e)
        {
            if (string.Equals(((ToolStripItem)sender).Name, "selectAllModifyToolStripMenuItem", StringComparison.OrdinalIgnoreCase))
            {
                allowToModifyComboBox.SelectAll(false);
            }
            else
            {
                allowToModifyComboBox.DeSelectAll(false);
            }
        }

        private void AllowToSaveContextMenuStrip_Click(object sender, EventArgs e)
        {
            if (string.Equals(((ToolStripItem)sender).Name, "selectAllSaveToolStripMenuItem", StringComparison.OrdinalIgnoreCase))
            {
                allowToSaveComboBox.SelectAll(false);
            }
            else
            {
                allowToSaveComboBox.DeSelectAll(false);
            }
        }
        #endregion
    }
}
