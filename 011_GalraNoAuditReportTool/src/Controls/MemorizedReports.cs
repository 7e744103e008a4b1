/*
 * Shows the current user's memorized reports, filtered by a report-type combo box, so one can be
 * picked or deleted. On load the combo is filled and its first type selected, then reports are
 * fetched once into AllReports and filtered in memory for each type. Double-clicking a row stores
 * it in SelectedItems and closes with OK. Delete marks the report deleted through ManagerHelper,
 * drops it from the cache and refreshes both this grid and the parent form's top-five list. After
 * a delete, Cancel closes with Abort.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Linq;
using System.Reflection;
using System.Windows.Forms;
using GalraNo.AuditReportTool.Common;
using GalraNo.AuditReportTool.Model.MemorizedReport;
using GalraNo.AuditReportTool.Service;
using GalraNo.Controls.Grids;
using GalraNo.Core.Logging;
using ListItem = System.Web.UI.WebControls.ListItem;

namespace GalraNo.AuditReportTool.Controls
{
    public class MemorizedReports : Form
    {
        /// <summary>
        /// Parent tool form; only used after a delete, to call LoadTopFiveMemReports.
        /// </summary>
        private AuditReportToolForm parentObj;
        /// <summary>
        /// Cache of non-deleted reports, sorted by description. LoadMemorizedReports fetches only
        /// while it is empty, so if every report is deleted the next load queries the service
        /// again.
        /// </summary>
        public List<MemorizedReportDTO> AllReports = new List<MemorizedReportDTO>();
        /// <summary>
        /// The one report picked in the grid, set by SetSeletedtItem. It is null when no row is
        /// selected.
        /// </summary>
        private MemorizedReportDTO _selectedItems;
        /// <summary>
        /// Set after a successful delete and read by OnCancelClicked.
        /// </summary>
        private bool isReportDeleted = false;

        private IContainer components;
        private Label _ReportTypeLabel;
        private Button _CancelButton;
        private GroupBox matchingRecordsGroupBox;
        private NGListView mReportDataGrid;
        private Label recordsFoundLabel;
        private Label label17;
        private Button _deleteButton;
        private Button _RunButton;
        private ComboBox _reportTypeCombo;
        private ColumnHeader descriptionColumnHeader;
        private ColumnHeader reportTitleColumnHeader;
        private ColumnHeader createdByColumnHeader;
        private ColumnHeader createdColumnHeader;
        private ColumnHeader versionColumnHeader;
        private ColumnHeader lastRunOnColumnHeader;
        private ColumnHeader lastRunByColumnHeader;
        private ColumnHeader lastModifiedOnColumnHeader;
        private ColumnHeader lastModifiedByColumnHeader;

        public MemorizedReports(AuditReportToolForm toolForm)
        {
            parentObj = toolForm;
            InitializeComponent();
        }

        /// <summary>
        /// Read by the caller after the dialog returns OK.
        /// </summary>
        public MemorizedReportDTO SelectedItems
        {
            get { return _selectedItems; }
        }

        /// <summary>
        /// LoadReportType must run before SelectedIndex is set, because setting index 0 on an empty
        /// combo throws.
        /// </summary>
        private void OnMemorizedRepotLoad(object sender, EventArgs e)
        {
            try
            {
                mReportDataGrid.Font = new Font(@"Tahoma", 8.25f, FontStyle.Regular, GraphicsUnit.Point, 0);
                mReportDataGrid.BorderStyle = BorderStyle.None;
                LoadReportType();
                _reportTypeCombo.SelectedIndex = 0;
                // Combo entries are ListItem objects whose Value holds the report type id as a
                // string.
                string typeValue = ((ListItem)_reportTypeCombo.SelectedItem).Value;
                LoadMemorizedReports(typeValue);
            }
            catch (Exception ex)
            {
                ErrorHandler.HandleException(ex, @"Fail to load Memorized report dialog.");
            }
        }

        private void OnCancelClicked(object sender, EventArgs e)
        {
            try
            {
                // Without a delete, the dialog result is left as it already is.
                if (isReportDeleted)
                    DialogResult = DialogResult.Abort;
                Close();
            }
            catch (Exception exc)
            {
                ErrorHandler.HandleException(exc, @"Fail to cancel Memorized selection.");
            }
        }

        private void OnDeleteClicked(object sender, EventArgs e)
        {
            try
            {
                SetSeletedtItem();
                if (_selectedItems == null)
                    return;
                if (MessageBox.Show("Do you want to delete?", "Delete Report", MessageBoxButtons.YesNo, MessageBoxIcon.Warning) == DialogResult.Yes)
                {
                    // Only the report's creator may delete it; anyone else gets a message and
                    // nothing changes.
                    if (_selectedItems.CreatedBy != AuditServiceHelper.userId)
                    {
                        MessageBox.Show("You do not have permission to delete ‘" + _selectedItems.Description + "’ report.", "Delete Report", MessageBoxButtons.OK, MessageBoxIcon.Information);
                        return;
                    }
                    // This is a soft delete: the flag and modification stamps are set on the DTO
                    // before it goes to the manager.
                    _selectedItems.IsDeleted = true;
                    _selectedItems.ModifiedDate = DateTime.Now;
                    _selectedItems.ModifiedBy = AuditServiceHelper.userId;
                    ManagerHelper.Instance.DeleteMemoirzedReport(_selectedItems);
                    isReportDeleted = true;
                    // The report is removed from the cache first, so the reload, which keeps the
                    // report's own type as the filter, no longer lists it.
                    AllReports.Remove(_selectedItems);
                    LoadMemorizedReports(_selectedItems.ReportTypeId.ToString());
                    parentObj.LoadTopFiveMemReports();
                }
            }
            catch (Exception exc)
            {
                ErrorHandler.HandleException(exc, @"Fail to Delete Memorized report.");
            }
        }

        private void OnReportTypeClicked(object sender, EventArgs e)
        {
            try
            {
                // Raised by SelectedValueChanged, including when the load handler sets
                // SelectedIndex.
                string selValue = ((ListItem)((ComboBox)sender).SelectedItem).Value;
                LoadMemorizedReports(selValue);
            }
            catch (Exception exc)
            {
                ErrorHandler.HandleException(exc, @"Fail to filter ReportType.");

            }
        }

        private void ReportDataGridCellDoubleClick(object sender, EventArgs e)
        {
            try
            {
                SetSeletedtItem();
                // A double-click with no selected row leaves the dialog open.
                if (_selectedItems == null)
                    return;
                DialogResult = DialogResult.OK;
                Close();
            }
            catch (Exception ex)
            {
                ErrorHandler.HandleException(ex, @"Fail to Load Memorized report.");
            }

        }

        /// <summary>
        /// The grid is single-select, so only the first selected item is used. Its Name holds the
        /// ReportId string written by LoadMemorizedReports. new Guid throws on a malformed name,
        /// and First throws if the id is not in AllReports; the calling handlers catch both.
        /// </summary>
        private void SetSeletedtItem()
        {
            _selectedItems = null;
            foreach (ListViewItem item in mReportDataGrid.SelectedItems)
            {
                Guid repId = new Guid(item.Name);
                _selectedItems =
                    AllReports.First(x => x.ReportId == repId);
                return;
            }
        }


        /// <summary>
        /// Fills the combo only while it has no items, so repeated calls add no duplicates. Each
        /// entry shows the type's description and carries its id, sorted by description.
        /// </summary>
        private void LoadReportType()
        {
            try
            {
                var methodBase = MethodBase.GetCurrentMethod();
                Logger.Info(@"Start of call to " + methodBase.DeclaringType.Namespace + "." + methodBase.Name + " " + " - Load ReportType.");
                if (_reportTypeCombo == null || _reportTypeCombo.Items.Count <= 0)
                {
                    List<ReportTypeDTO> allReportTypes = ManagerHelper.Instance.GetAllReportType(AuditServiceHelper.loginDefaults.PracticeId).OrderBy(x => x.Description).ToList();
                    foreach (ReportTypeDTO type in allReportTypes)
                    {
                        _reportTypeCombo.Items.Add(new ListItem(type.Description, type.ReportTypeId.ToString()));

                    }
                }
                Logger.Info(@"End of call to " + methodBase.DeclaringType.Namespace + "." + methodBase.Name + " " + " - Load ReportReport.");
            }
            catch (Exception exc)
            {
                Logger.Error("Unable to Load ReportType. Error: " + exc.Message);
                ErrorHandler.HandleException(exc, @"Fail to Load ReportType.");
            }
        }

        /// <summary>
        /// reportType is a Guid string; null or empty shows every cached report. An unparsable
        /// string throws inside the filter and is caught below.
        /// </summary>
        private void LoadMemorizedReports(string reportType)
        {
            try
            {
                var methodBase = MethodBase.GetCurrentMethod();
                Logger.Info(@"Start of call to " + methodBase.DeclaringType.Namespace + "." + methodBase.Name + " " + " - Load Memorized Report.");
                // The service is queried only when the cache is empty; later calls re-filter in
                // memory.
                if (AllReports.Count <= 0)
                {

                    AllReports = ManagerHelper.Instance.GetReportByUserid(AuditServiceHelper.userId, AuditServiceHelper.loginDefaults.PracticeId).ToList();
                    AllReports = AllReports.Where(x => x.IsDeleted == false).OrderBy(y => y.Description).ToList();
                }
                List<MemorizedReportDTO> repData = AllReports;
                if (!string.IsNullOrEmpty(reportType))
                    repData = AllReports.Where(x => x.ReportTypeId == new Guid(reportType)).OrderBy(y => y.Description).ToList();

                mReportDataGrid.Items.Clear();
                foreach (MemorizedReportDTO rep in repData)
                {
                    // Each row has its own try, so a report that fails to render is logged and
                    // skipped while the rest are still shown.
                    try
                    {
                        // Subitems are added in the same order as the column headers; changing one
                        // order needs the other changed too.
                        var newItem = new ListViewItem(rep.Description, 0);
                        newItem.SubItems.Add(new ListViewItem.ListViewSubItem(newItem, rep.ReportType));
                        // Names are resolved from the active users list; a creator who is not in
                        // it shows blank.
                        if (AuditServiceHelper.acticeUsers.Any(x => x.UserId == rep.CreatedBy))
                            newItem.SubItems.Add(new ListViewItem.ListViewSubItem(
                                newItem, Utilities.FormatUserName(AuditServiceHelper.acticeUsers.First(x => x.UserId == rep.CreatedBy))));
                        else
                            newItem.SubItems.Add(new ListViewItem.ListViewSubItem(newItem, string.Empty));
                        newItem.SubItems.Add(new ListViewItem.ListViewSubItem(newItem, rep.CreatedDate.ToString()));
                        newItem.SubItems.Add(new ListViewItem.ListViewSubItem(newItem, rep.Version));
                        // A null or default DateTime means the report has not been run, so the
                        // cell stays blank.
                        newItem.SubItems.Add(new ListViewItem.ListViewSubItem(newItem, (rep.LastRunOn != null && rep.LastRunOn != new DateTime()) ? rep.LastRunOn.ToString() : string.Empty));
                        // A LastRunBy of null or -1 is treated as no runner.
                        if (rep.LastRunBy != null && rep.LastRunBy != -1 && AuditServiceHelper.acticeUsers.Any(x => x.UserId == rep.LastRunBy))
                            newItem.SubItems.Add(new ListViewItem.ListViewSubItem(
                                newItem, Utilities.FormatUserName(AuditServiceHelper.acticeUsers.First(x => x.UserId == rep.LastRunBy))));
                        else
                            newItem.SubItems.Add(new ListViewItem.ListViewSubItem(newItem, string.Empty));

                        if (AuditServiceHelper.acticeUsers.Any(x => x.UserId == rep.ModifiedBy))
                            newItem.SubItems.Add(new ListViewItem.ListViewSubItem(newItem, Utilities.FormatUserName(AuditServiceHelper.acticeUsers.First(x => x.UserId == rep.ModifiedBy))));
                        else
                            newItem.SubItems.Add(new ListViewItem.ListViewSubItem(newItem, string.Empty));
                        newItem.SubItems.Add(new ListViewItem.ListViewSubItem(newItem, rep.ModifiedDate.ToString()));
                        // Name carries the ReportId that SetSeletedtItem parses to find the DTO
                        // again.
                        newItem.Tag = rep;
                        newItem.Name = rep.ReportId.ToString();
                        mReportDataGrid.Items.Add(newItem);
                    }
                    catch (Exception exc)
                    {
                        Logger.Error(string.Format("Unable to Load Memorized Report for ReportId: {0} , Report Name: {1} . Eroor: {2} ", rep.ReportId, rep.Description, exc.Message));
                    }
                }
                // Shows the size of the filtered list.
                recordsFoundLabel.Text = repData.Count().ToString();
                Logger.Info(@"End of call to " + methodBase.DeclaringType.Namespace + "." + methodBase.Name + " " + " - Load Memorized Report.");
            }
            catch (Exception exc)
            {
                Logger.Error("Unable to Load Memorized Report. Error: " + exc.Message);
                ErrorHandler.HandleException(exc, @"Fail to Load Memorized report.");
            }
        }

        /// <summary>
        /// Fits the grid inside the group box and gives the last column whatever width the other
        /// eight leave, with a minimum of 140. With the designer widths the other eight columns sum
        /// to 1010. A 1398-wide box gives a 1368-wide grid, so the last column gets 358. A
        /// 1100-wide grid would leave 90, so 140 is used instead.
        /// </summary>
        private void OnResize(object sender, EventArgs e)
        {
            try
            {
                mReportDataGrid.Width = matchingRecordsGroupBox.Width - 30;
                mReportDataGrid.Height = matchingRecordsGroupBox.Height - 45;
                var defaultWidth = descriptionColumnHeader.Width + reportTitleColumnHeader.Width + createdByColumnHeader.Width + createdColumnHeader.Width + versionColumnHeader.Width +
                                  lastRunOnColumnHeader.Width + lastRunByColumnHeader.Width + lastModifiedOnColumnHeader.Width;
                lastModifiedByColumnHeader.Width = ((mReportDataGrid.Width - defaultWidth) > 140) ? (mReportDataGrid.Width - defaultWidth) : 140;
            }
            catch (Exception ex)
            {
                ErrorHandler.HandleException(ex, "Failed to handle item OnResize event.");
            }
        }

        /// <summary>
        /// Disposes the designer's component container along with the form.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            if (disposing && components != null)
                components.Dispose();
            base.Dispose(disposing);
        }

        /// <summary>
        /// Designer layout. It wires Cancel, Delete, the grid double-click, combo value changes,
        /// Load, and resizing of both the group box and the grid. The Run button is hidden and has
        /// no click handler.
        /// </summary>
        private void InitializeComponent()
        {
            ComponentResourceManager resources = new ComponentResourceManager(typeof(MemorizedReports));
            _ReportTypeLabel = new Label();
            _CancelButton = new Button();
            matchingRecordsGroupBox = new GroupBox();
            mReportDataGrid = new NGListView();
            descriptionColumnHeader = new ColumnHeader();
            reportTitleColumnHeader = new ColumnHeader();
            createdByColumnHeader = new ColumnHeader();
            createdColumnHeader = new ColumnHeader();
            versionColumnHeader = new ColumnHeader();
            lastRunOnColumnHeader = new ColumnHeader();
            lastRunByColumnHeader = new ColumnHeader();
            lastModifiedOnColumnHeader = new ColumnHeader();
            lastModifiedByColumnHeader = new ColumnHeader();
            recordsFoundLabel = new Label();
            label17 = new Label();
            _deleteButton = new Button();
            _RunButton = new Button();
            _reportTypeCombo = new ComboBox();
            matchingRecordsGroupBox.SuspendLayout();
            SuspendLayout();

            _ReportTypeLabel.AutoSize = true;
            _ReportTypeLabel.Location = new Point(14, 17);
            _ReportTypeLabel.Margin = new Padding(3, 2, 3, 2);
            _ReportTypeLabel.Name = "_ReportTypeLabel";
            _ReportTypeLabel.Size = new Size(87, 17);
            _ReportTypeLabel.TabIndex = 20;
            _ReportTypeLabel.Text = "Report Type";

            _CancelButton.Anchor = AnchorStyles.Bottom | AnchorStyles.Right;
            _CancelButton.Location = new Point(1315, 431);
            _CancelButton.Margin = new Padding(4);
            _CancelButton.Name = "_CancelButton";
            _CancelButton.Size = new Size(100, 28);
            _CancelButton.TabIndex = 3;
            _CancelButton.Text = "Cancel";
            _CancelButton.UseVisualStyleBackColor = true;
            _CancelButton.Click += new EventHandler(OnCancelClicked);

            matchingRecordsGroupBox.Anchor = AnchorStyles.Top | AnchorStyles.Bottom | AnchorStyles.Left | AnchorStyles.Right;
            matchingRecordsGroupBox.BackColor = Color.Transparent;
            matchingRecordsGroupBox.Controls.Add(mReportDataGrid);
            matchingRecordsGroupBox.Controls.Add(recordsFoundLabel);
            matchingRecordsGroupBox.Controls.Add(label17);
            matchingRecordsGroupBox.Location = new Point(17, 70);
            matchingRecordsGroupBox.Margin = new Padding(3, 2, 3, 2);
            matchingRecordsGroupBox.Name = "matchingRecordsGroupBox";
            matchingRecordsGroupBox.Padding = new Padding(3, 2, 3, 2);
            matchingRecordsGroupBox.Size = new Size(1398, 335);
            matchingRecordsGroupBox.TabIndex = 22;
            matchingRecordsGroupBox.TabStop = false;
            matchingRecordsGroupBox.Text = "Matching Records";
            matchingRecordsGroupBox.Resize += new EventHandler(OnResize);

            mReportDataGrid.AlternatingBackColor = Color.FromArgb(245, 245, 254);
            mReportDataGrid.BorderStyle = BorderStyle.None;
            mReportDataGrid.Columns.AddRange(new ColumnHeader[] {
                descriptionColumnHeader,
                reportTitleColumnHeader,
                createdByColumnHeader,
                createdColumnHeader,
                versionColumnHeader,
                lastRunOnColumnHeader,
                lastRunByColumnHeader,
                lastModifiedOnColumnHeader,
                lastModifiedByColumnHeader});
            mReportDataGrid.DrawDefaulSubItem = true;
            mReportDataGrid.FullRowSelect = true;
            mReportDataGrid.HideSelection = false;
            mReportDataGrid.Location = new Point(13, 21);
            mReportDataGrid.LockColumnSize = false;
            mReportDataGrid.Margin = new Padding(2, 2, 3, 2);
            mReportDataGrid.MultiSelect = false;
            mReportDataGrid.Name = "mReportDataGrid";
            mReportDataGrid.ShowColumnToolTips = false;
            mReportDataGrid.Size = new Size(1374, 290);
            mReportDataGrid.SortedColumn = 0;
            mReportDataGrid.TabIndex = 3;
            mReportDataGrid.UseCompatibleStateImageBehavior = false;
            mReportDataGrid.View = View.Details;
            mReportDataGrid.DoubleClick += new EventHandler(ReportDataGridCellDoubleClick);
            mReportDataGrid.Resize += new EventHandler(OnResize);

            descriptionColumnHeader.Text = "Description";
            descriptionColumnHeader.Width = 120;
            reportTitleColumnHeader.Text = "Report Title";
            reportTitleColumnHeader.Width = 140;
            createdByColumnHeader.Text = "Created By";
            createdByColumnHeader.Width = 140;
            createdColumnHeader.Text = "Created";
            createdColumnHeader.Width = 130;
            versionColumnHeader.Text = "Version";
            versionColumnHeader.Width = 80;
            lastRunOnColumnHeader.Text = "Last Run On";
            lastRunOnColumnHeader.Width = 130;
            lastRunByColumnHeader.Text = "Last Run By";
            lastRunByColumnHeader.Width = 140;
            lastModifiedOnColumnHeader.Text = "Modified By";
            lastModifiedOnColumnHeader.Width = 130;
            lastModifiedByColumnHeader.Text = "Modified On";
            lastModifiedByColumnHeader.Width = 300;

            recordsFoundLabel.Anchor = AnchorStyles.Bottom | AnchorStyles.Right;
            recordsFoundLabel.AutoSize = true;
            recordsFoundLabel.Location = new Point(1359, 310);
            recordsFoundLabel.Name = "recordsFoundLabel";
            recordsFoundLabel.Size = new Size(28, 17);
            recordsFoundLabel.TabIndex = 20;
            recordsFoundLabel.Text = "   0";

            label17.Anchor = AnchorStyles.Bottom | AnchorStyles.Right;
            label17.AutoSize = true;
            label17.Location = new Point(1244, 310);
            label17.Name = "label17";
            label17.Size = new Size(109, 17);
            label17.TabIndex = 19;
            label17.Text = "Records Found:";

            _deleteButton.Anchor = AnchorStyles.Bottom | AnchorStyles.Right;
            _deleteButton.Location = new Point(1191, 431);
            _deleteButton.Margin = new Padding(4);
            _deleteButton.Name = "_deleteButton";
            _deleteButton.Size = new Size(100, 28);
            _deleteButton.TabIndex = 23;
            _deleteButton.Text = "Delete";
            _deleteButton.UseVisualStyleBackColor = true;
            _deleteButton.Click += new EventHandler(OnDeleteClicked);

            _RunButton.Anchor = AnchorStyles.Bottom | AnchorStyles.Right;
            _RunButton.Location = new Point(1066, 431);
            _RunButton.Margin = new Padding(4);
            _RunButton.Name = "_RunButton";
            _RunButton.Size = new Size(100, 28);
            _RunButton.TabIndex = 24;
            _RunButton.Text = "Run";
            _RunButton.UseVisualStyleBackColor = true;
            _RunButton.Visible = false;

            _reportTypeCombo.FormattingEnabled = true;
            _reportTypeCombo.Location = new Point(17, 39);
            _reportTypeCombo.Margin = new Padding(3, 2, 3, 2);
            _reportTypeCombo.Name = "_reportTypeCombo";
            _reportTypeCombo.Size = new Size(255, 24);
            _reportTypeCombo.TabIndex = 1;
            _reportTypeCombo.SelectedValueChanged += new EventHandler(OnReportTypeClicked);

            AutoScaleDimensions = new SizeF(8f, 16f);
            AutoScaleMode = AutoScaleMode.Font;
            ClientSize = new Size(1435, 501);
            Controls.Add(_reportTypeCombo);
            Controls.Add(_RunButton);
            Controls.Add(_deleteButton);
            Controls.Add(matchingRecordsGroupBox);
            Controls.Add(_CancelButton);
            Controls.Add(_ReportTypeLabel);
            Icon = (Icon)resources.GetObject("$this.Icon");
            Name = "MemorizedReports";
            Padding = new Padding(0, 3, 0, 3);
            StartPosition = FormStartPosition.CenterScreen;
            Text = "Memorized Reports";
            Load += new EventHandler(OnMemorizedRepotLoad);
            matchingRecordsGroupBox.ResumeLayout(false);
            matchingRecordsGroupBox.PerformLayout();
            ResumeLayout(false);
            PerformLayout();
        }
    }
}
