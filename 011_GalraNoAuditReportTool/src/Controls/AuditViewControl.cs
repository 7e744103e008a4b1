/*
 * Shows a caller-supplied list of audit events in a grid one page of 1000 rows at a time, keeping
 * the whole list in memory and doing sorting and paging itself. DisplayResults copies the events
 * into a cache, works out the page count from the caller's total and fills the grid with page 1.
 * Header clicks reorder the whole cache and reload the page typed in the page box, while the
 * navigation buttons and the page box move CurrentPageIndex and rebuild the rows. The column
 * layout is saved to and reloaded from an XML file in the working directory, and choosing a row
 * raises AuditSelectedEvent with the event stored in that row's Tag.
 */
using GalraNo.Core;
using System;
using System.Collections;
using System.Collections.Generic;
using System.Drawing;
using System.Drawing.Imaging;
using System.IO;
using System.Windows.Forms;
using System.ComponentModel;
using System.Linq;
using System.Threading;
using Application=System.Windows.Forms.Application;
using Timer=System.Threading.Timer;

using GalraNo.AuditReportTool.Model.AuditReport;
using GalraNo.AuditReportTool.Common;
using GalraNo.Audit.Client;
using GalraNo.Controls.Grids;

namespace GalraNo.AuditReportTool.Controls
{
    /// <summary>
    /// Displays audit report results in a paged grid.
    /// </summary>
    public partial class AuditViewControl : UserControl
    {
        #region Constants and Fields

        /// <summary>
        /// Rows per page, used as the divisor in CalculateTotalPages and the stride in
        /// GetCurrentRecords; it is never reassigned here, so it is never zero.
        /// </summary>
        private int PgSize = 1000;
        /// <summary>
        /// One-based number of the page on screen; Clear resets it to 1 and the navigation handlers
        /// keep it between 1 and TotalPage.
        /// </summary>
        private int CurrentPageIndex;
        /// <summary>
        /// Page count rounded up from TotalRecordsSize; it is 0 when there are no records.
        /// </summary>
        private int TotalPage;
        /// <summary>
        /// Record count passed to DisplayResults; the paging bounds use this value, not the length
        /// of the cache.
        /// </summary>
        private int TotalRecordsSize;
        /// <summary>
        /// Name of the column last sorted by SortResult; null or empty means the next header click
        /// starts at ascending.
        /// </summary>
        private string PreviousSortColumnName = string.Empty;
        /// <summary>
        /// Direction last applied to PreviousSortColumnName, so a second click on the same header
        /// flips it.
        /// </summary>
        private SortOrder PreviousSortOrder;
        /// <summary>
        /// Every event of the current report, in the order set by the last sort; pages are cut from
        /// this list by index.
        /// </summary>
        private List<AuditEvent> _cacheAuditReportResult = new List<AuditEvent>();

        /// <summary>
        /// 16x16 bitmap placed in both image columns of every row; BuildGridColumns creates a new
        /// one each time it fills the grid.
        /// </summary>
        private Bitmap blankImage;

        #endregion

        #region Constructors and Destructors

        /// <summary>
        /// The finalizer disposes the bitmap most recently made by BuildGridColumns, if one was
        /// made.
        /// </summary>
        ~AuditViewControl()
        {
            if (blankImage != null)
            {
                blankImage.Dispose();
            }
        }

        /// <summary>
        /// Column setup happens in OnControlLoad, not here, so the grid has no columns until the
        /// control loads.
        /// </summary>
        public AuditViewControl()
        {
            // This call is required by the Windows.Forms Designer.
            InitializeComponent();
        }

        #endregion

        #region Public Methods

        
        /// <summary>
        /// Rebuilds the grid from scratch: removes groups, rows and columns, applies fixed styles,
        /// then adds the 15 columns whose order BuildGridColumns relies on when it creates cells by
        /// position.
        /// </summary>
        public void SetupGridView()
        {
            // Any failure is rethrown wrapped with a message, so callers such as OnControlLoad
            // report it through their own handlers.
            try
            {
                // Groups and rows go first, then columns, so no row is left referring to a removed
                // column.
                _reportViewGrid.ClearGroups();
                _reportViewGrid.ClearRows();

                //////now Clears all the columns and rows
                _reportViewGrid.Columns.Clear();
                _reportViewGrid.Rows.Clear();

                // Without a group template the grid shows a flat list of rows.
                _reportViewGrid.GroupTemplate = null;
                _reportViewGrid.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.None;
                _reportViewGrid.DefaultCellStyle = new DataGridViewCellStyle
                                                   {
                                                       BackColor = SystemColors.Window,
                                                       Font = new Font("Tahoma", 8.25F, FontStyle.Regular, GraphicsUnit.Point, ((Byte)(0))),
                                                       ForeColor = SystemColors.ControlText,
                                                       SelectionBackColor = SystemColors.Highlight,
                                                       SelectionForeColor = SystemColors.HighlightText
                                                   };
                // Rows at odd positions get a pale blue background to make long pages easier to
                // scan.
                _reportViewGrid.AlternatingRowsDefaultCellStyle = new DataGridViewCellStyle { BackColor = Color.FromArgb(241, 245, 250) };
                _reportViewGrid.RowHeadersDefaultCellStyle = new DataGridViewCellStyle
                                                             {
                                                                 Alignment = DataGridViewContentAlignment.MiddleLeft,
                                                                 BackColor = SystemColors.Desktop,
                                                                 Font = new Font("Tahoma", 8.25F, FontStyle.Regular, GraphicsUnit.Point, ((Byte)(0))),
                                                                 ForeColor = SystemColors.WindowText,
                                                                 SelectionBackColor = SystemColors.Highlight,
                                                                 SelectionForeColor = SystemColors.HighlightText
                                                             };
                
                // Sorted columns keep the normal text colour instead of a highlight style.
                _reportViewGrid.SortedColumnCellStyle = new DataGridViewCellStyle { ForeColor = SystemColors.ControlText };

                _reportViewGrid.GridColor = SystemColors.Control;
                // Matches the per-row height set in BuildGridColumns; under 18 Mono draws no cell text.
                _reportViewGrid.RowTemplate.Height = 18;
                _reportViewGrid.BackgroundColor = System.Drawing.SystemColors.Window;
                _reportViewGrid.CellBorderStyle = DataGridViewCellBorderStyle.SingleHorizontal;
                _reportViewGrid.RowHeadersVisible = false;
                // Headers stay a fixed height, overriding the AutoSize mode set in the designer.
                _reportViewGrid.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.DisableResizing;
                _reportViewGrid.SelectionMode = DataGridViewSelectionMode.FullRowSelect;
                // Users may reorder and resize columns but not edit, add, delete or resize rows;
                // those column changes are what Serialize saves.
                _reportViewGrid.AllowUserToAddRows = false;
                _reportViewGrid.AllowUserToDeleteRows = false;
                _reportViewGrid.AllowUserToResizeRows = false;
                _reportViewGrid.AllowUserToOrderColumns = true;
                _reportViewGrid.AllowUserToResizeColumns = true;
                _reportViewGrid.EditMode = DataGridViewEditMode.EditProgrammatically;
                _reportViewGrid.Font = new Font("Tahoma", 8.25F, FontStyle.Regular, GraphicsUnit.Point, ((Byte)(0)));
                _reportViewGrid.BorderStyle = BorderStyle.None;

                // Serialize, DeSerialize and OnResetColumnsClicked build the layout file path from
                // this name, so changing it orphans any saved layout.
                _reportViewGrid.Name = "_reportViewGrid";
                // With single selection, OnAuditSelectionChanged passes at most one event.
                _reportViewGrid.MultiSelect = false;

                ////
                ////  Columns
                ////
                using (var dataGridViewImageColumn0 = new DataGridViewImageColumn
                                               {
                                                   HeaderText = "",
                                                   Name = "_pointerColumn",
                                                   ReadOnly = true,
                                                   Resizable = DataGridViewTriState.False,
                                                   SortMode = DataGridViewColumnSortMode.NotSortable,
                                                   Width = 17,
                                                   AutoSizeMode = DataGridViewAutoSizeColumnMode.ColumnHeader,
                                                   MinimumWidth = 17
                                               })
                using (var dataGridViewImageColumn1 = new DataGridViewImageColumn
                                               {
                                                   HeaderText = "",
                                                   Name = "_imageColumn",
                                                   ReadOnly = true,
                                                   Resizable = DataGridViewTriState.False,
                                                   SortMode = DataGridViewColumnSortMode.NotSortable,
                                                   Width = 17,
                                                   AutoSizeMode = DataGridViewAutoSizeColumnMode.None
                                               })
                {
                    // Positions 0 to 14 here must match the argument order of CreateCells in
                    // BuildGridColumns; adding or moving a column means changing both.
                    _reportViewGrid.Columns.Add(dataGridViewImageColumn0);
                    _reportViewGrid.Columns.Add(dataGridViewImageColumn1);
                    // The names of columns 2 to 13 are the keys that SortCachedResult switches on.
                    _reportViewGrid.Columns.Add("_user", "User");
                    _reportViewGrid.Columns.Add("_category", "Category");
                    _reportViewGrid.Columns.Add("_action", "Action");
                    _reportViewGrid.Columns.Add("_action_type", "Action Type");
                    _reportViewGrid.Columns.Add("_dateTime", "Date / Time");
                    _reportViewGrid.Columns.Add("_timeZone", "Time Zone");
                    _reportViewGrid.Columns.Add("_message", "Message");
                    _reportViewGrid.Columns.Add("_person", "Person");
                    _reportViewGrid.Columns.Add("_enterprise", "Enterprise");
                    _reportViewGrid.Columns.Add("_practice", "Practice");
                    _reportViewGrid.Columns.Add("_station", "Station");
                    _reportViewGrid.Columns.Add("_application", "Application");
                    // An empty last column that fills leftover width so the data columns keep
                    // their own widths.
                    _reportViewGrid.Columns.Add("_blank", "");
                    _reportViewGrid.Columns[_reportViewGrid.Columns.Count - 1].AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill;
                    // Clicks on this column still reach SortResult, but SortCachedResult has no
                    // case for it, so the order stays the same.
                    _reportViewGrid.Columns[_reportViewGrid.Columns.Count - 1].SortMode = DataGridViewColumnSortMode.NotSortable;
                }
            }
            catch (Exception ex)
            {
                throw new Exception("Failed to setup report result grid view", ex);
            }
        }

        /// <summary>
        /// Loads a new report and shows page 1; totalRecordsCount sets the paging bounds, so it is
        /// expected to equal the number of events in the report.
        /// </summary>
        public void DisplayResults(AuditReportResult report, int totalRecordsCount)
        {
            try
            {
                // Clear sets CurrentPageIndex to 1, which the next lines rely on for the page box
                // and the first page loaded.
                Clear();
                
                // A null event array becomes an empty list; otherwise the events are copied, so
                // later sorts never reorder the caller's array.
                _cacheAuditReportResult = report.AuditEvents == null ? new List<AuditEvent>() : new List<AuditEvent>(report.AuditEvents);
                TotalRecordsSize = totalRecordsCount;
                
                // Must run before the page box is set, because the check on the next line and the
                // TextChanged colouring both read TotalPage.
                CalculateTotalPages();

                // Writing the box raises textBoxCurrentPage_TextChanged; with zero pages it shows
                // "0" and keeps the normal background.
                textBoxCurrentPage.Text = TotalPage > 0 ? CurrentPageIndex.ToString() : "0";
                // Loads page 1 even with zero records; GetCurrentRecords then gives an empty range
                // and the grid stays empty.
                GetCurrentRecords(1);

                panel1.BackColor = Color.White;

                _titleLabel.ForeColor = Color.Black;
                // Example: 2500 records give a title starting "Audit Records (Count: 2500)"
                // followed by the report's hash.
                _titleLabel.Text = string.Format("Audit Records (Count: {0})  Report Hash Code: {1} ",TotalRecordsSize, report.ReportHash);
                
            }
            catch (Exception ex)
            {
                // Balances the SuspendLayout in BuildGridColumns in case the failure happened
                // while rows were being added.
                _reportViewGrid.ResumeLayout();
                throw new Exception("Failed to display audit report results.", ex);
            }
        }

        /// <summary>
        /// Empties the grid and the page controls but keeps the cache and the sort state; only
        /// DisplayResults replaces the cache.
        /// </summary>
        public void Clear()
        {
            try
            {
                _reportViewGrid.ClearRows();

                _reportViewGrid.Rows.Clear();

                _titleLabel.Text = "Audit Records";
                // Both the page box and the "of N" label are blanked in one chained assignment.
                textBoxCurrentPage.Text = lblTotalPages.Text = string.Empty;
                CurrentPageIndex = 1;
            }
            catch (Exception ex)
            {
                throw new Exception("Failed to clear results from control.", ex);
            }
        }

        /// <summary>
        /// Serializes the setting.
        /// </summary>
        public void Serialize()
        {
            // Any exception here is discarded, so a failed save is never reported to the caller.
            try
            {
                // The grid layout is turned into bytes by Utilities and written as-is to the file.
                byte[] data = Utilities.SerializeControl(_reportViewGrid);

                string uiLayoutFile = GlobalSettings.WorkingDirectory + "\\"
                                      + _reportViewGrid.Name + ".xml";

                // The existing file is deleted first because FileMode.CreateNew throws if the file
                // is already there.
                if (File.Exists(uiLayoutFile))
                {
                    File.Delete(uiLayoutFile);
                }

                using (FileStream fs = File.Open(uiLayoutFile, FileMode.CreateNew, FileAccess.Write))
                {
                    fs.Write(data, 0, data.Length);
                    fs.Close();
                }
            }
            catch (Exception)
            {
            }
        }

        /// <summary>
        /// Deserializes the setting.
        /// </summary>
        public void DeSerialize()
        {
            // As with Serialize, every failure is discarded; a missing or unreadable file leaves
            // the layout SetupGridView built.
            try
            {
                string uiLayoutFile = GlobalSettings.WorkingDirectory + "\\"
                                      + _reportViewGrid.Name + ".xml";

                // No saved layout means nothing to apply.
                if (!File.Exists(uiLayoutFile))
                {
                    return;
                }

                using (FileStream fs = File.Open(uiLayoutFile, FileMode.Open, FileAccess.Read))
                {
                    // The buffer is one byte longer than the file; that byte stays zero, so the
                    // decoded string ends in one null character.
                    var totalBytes = new byte[fs.Length + 1];
                    fs.Read(totalBytes, 0, (int)fs.Length);
                    fs.Close();
                    // The bytes are decoded as ASCII before being handed to Utilities to apply to
                    // the grid.
                    Utilities.DeSerializeControl(_reportViewGrid, System.Text.Encoding.ASCII.GetString(totalBytes));
                }
            }
            catch (Exception)
            {
            }
        }

        #endregion

        #region Event Handling

        /// <summary>
        /// Listeners get the selected events, or null when no row holding an AuditEvent is
        /// selected.
        /// </summary>
        public delegate void AuditSelectedEventHandler(AuditEvent[] auditData);
        public event AuditSelectedEventHandler AuditSelectedEvent;

        #endregion

        #region Private Methods

        /// <summary>
        /// Builds the columns first and then reads any saved layout, so the saved layout is applied
        /// over the new columns.
        /// </summary>
        private void OnControlLoad(object sender, EventArgs e)
        {
            try
            {
                SetupGridView();
                DeSerialize();
            }
            catch (Exception ex)
            {
                ErrorHandler.HandleException(ex, "Failed to load audit view control.");
            }

        }

        /// <summary>
        /// Raised whenever the grid selection changes, including when rows are cleared, so
        /// listeners can get null right after a refresh.
        /// </summary>
        private void OnAuditSelectionChanged(object sender, EventArgs e)
        {
            try
            {
                var selectedList = new ArrayList();
                foreach (DataGridViewRow selectedRow in _reportViewGrid.SelectedRows)
                {
                    // Only rows whose Tag holds an AuditEvent count; BuildGridColumns tags every
                    // row it adds.
                    if (selectedRow.Tag != null && selectedRow.Tag is AuditEvent)
                    {
                        selectedList.Add(selectedRow.Tag);
                    }
                }

                AuditEvent[] selections;
                if (selectedList.Count == 0)
                {
                    selections = null;
                }
                else
                {
                    // The typed ToArray call gives an AuditEvent[] that matches the delegate's
                    // parameter.
                    selections = (AuditEvent[]) selectedList.ToArray(typeof (AuditEvent));
                }

                // Nothing is raised when no handler is attached.
                if (AuditSelectedEvent != null)
                {
                    AuditSelectedEvent(selections);
                }
            }
            catch (Exception ex)
            {
                ErrorHandler.HandleException(ex, "Failed to handle audit selection event.");
            }
        }


        /// <summary>
        /// Drops the saved layout, rebuilds the default columns and shows the cached events again
        /// on page 1 with no sort marker.
        /// </summary>
        private void OnResetColumnsClicked(object sender, EventArgs e)
        {
            try
            {
                // A failed delete is ignored so the columns are still reset.
                try
                {
                    string uiLayoutFile = GlobalSettings.WorkingDirectory + "\\"
                                          + _reportViewGrid.Name + ".xml";
                    if (File.Exists(uiLayoutFile))
                    {
                        File.Delete(uiLayoutFile);
                    }
                }
                catch (Exception)
                {
                }

                SetupGridView();

                // Clearing the sort state means the next header click sorts ascending.
                PreviousSortColumnName = null;
                PreviousSortOrder = SortOrder.None;
                if (_cacheAuditReportResult != null)
                {
                    // The cache is copied into a fresh report, so DisplayResults rebuilds it from
                    // its own current order and shows page 1.
                    DisplayResults(new AuditReportResult() { AuditEvents = _cacheAuditReportResult.ToArray() }, TotalRecordsSize);
                }
            }
            catch (Exception ex)
            {
                ErrorHandler.HandleException(ex, "Fail to reset grid columns.");
            }
        }

        /// <summary>
        /// Right-click on any header opens the Reset menu at the mouse; other buttons sort the
        /// cached events.
        /// </summary>
        private void OnGridColumnHeaderMouseClicked(object sender, DataGridViewCellMouseEventArgs e)
        {
            try
            {
                if (e.Button == MouseButtons.Right)
                {
                    _gridColumnContextMenu.Show(Cursor.Position);
                }
                else
                {
                    // With no cached events there is nothing to sort, so the click only rebuilds
                    // the empty column set.
                    if (_cacheAuditReportResult.Count > 0)
                    {
                        SortResult(e);
                    }
                    else
                    {
                        SetupGridView();
                    }
                }
            }
            catch (Exception ex)
            {
                ErrorHandler.HandleException(ex, "Fail handle column header click event.");
            }
        }

        /// <summary>
        /// Chooses the sort direction from the last click, sorts the whole cache and reloads the
        /// page in the page box. Example: User, User, User, Category gives ascending, descending,
        /// ascending, then ascending for Category.
        /// </summary>
        private void SortResult(DataGridViewCellMouseEventArgs e)
        {
            DataGridViewColumn newColumn = _reportViewGrid.Columns[e.ColumnIndex];
            ListSortDirection direction = ListSortDirection.Ascending;
            // After a reset PreviousSortColumnName is null, which takes the else branch and starts
            // at ascending.
            if (!string.IsNullOrEmpty(PreviousSortColumnName))
            {
                if (PreviousSortColumnName == newColumn.Name)
                {
                    switch (PreviousSortOrder)
                    {
                        // None and Descending both move to ascending, so repeated clicks on one
                        // header alternate.
                        case SortOrder.None:
                        case SortOrder.Descending:
                            direction = ListSortDirection.Ascending;
                            PreviousSortOrder = SortOrder.Ascending;
                            break;

                        case SortOrder.Ascending:
                            direction = ListSortDirection.Descending;
                            PreviousSortOrder = SortOrder.Descending;
                            break;
                    }
                }
                else
                {
                    PreviousSortColumnName = newColumn.Name;
                    direction = ListSortDirection.Ascending;
                    PreviousSortOrder = SortOrder.Ascending;
                }
            }
            else
            {
                PreviousSortColumnName = newColumn.Name;
                direction = ListSortDirection.Ascending;
                PreviousSortOrder = SortOrder.Ascending;
            }
            
            // The whole cache is reordered, not just the rows on screen, so every page reflects
            // the new order.
            SortCachedResult(newColumn, direction);
            this.RefreshCurrentPage();
        }

        /// <summary>
        /// Reloads whichever page the page box names, which after a sort can differ from
        /// CurrentPageIndex if a number was typed without pressing Enter.
        /// </summary>
        private void RefreshCurrentPage()
        {
            ReportForGivenPage();
        }

        /// <summary>
        /// Replaces the cache with a new list sorted by the value shown in the clicked column;
        /// unknown names, such as the image or blank columns, leave it unchanged. LINQ ordering is
        /// stable, so rows with equal keys keep their previous order.
        /// </summary>
        private void SortCachedResult(DataGridViewColumn sortColumn, ListSortDirection direction)
        {
            switch (sortColumn.Name)
            {
                case "_user":
                    // Sorts by the same "Last, First" text GetFullName produces for the User
                    // column.
                    this._cacheAuditReportResult = direction == ListSortDirection.Ascending? _cacheAuditReportResult.OrderBy(a => GetFullName(a.CreatedByUserFirstName, a.CreatedByUserLastName)).ToList()
                                                                                           :_cacheAuditReportResult.OrderByDescending(a => GetFullName(a.CreatedByUserFirstName, a.CreatedByUserLastName)).ToList();
                    break;
                case "_category":
                    // Orders by the raw category id text, not the spaced text shown in the cell,
                    // so letters compare before spaces are added.
                    this._cacheAuditReportResult = direction == ListSortDirection.Ascending ? _cacheAuditReportResult.OrderBy(a=> a.CategoryId.ToString()).ToList()
                                                                : _cacheAuditReportResult.OrderByDescending(a => a.CategoryId.ToString()).ToList();
                    break;
                case "_action":
                    // Orders by the readable action text, which matches what the Action column
                    // shows.
                    this._cacheAuditReportResult = direction == ListSortDirection.Ascending ? _cacheAuditReportResult.OrderBy(a => AuditLog.GetHumanReadableAction(a.ActionId.ToString())).ToList()
                                                                : _cacheAuditReportResult.OrderByDescending(a => AuditLog.GetHumanReadableAction(a.ActionId.ToString())).ToList();
                    break;
                case "_action_type":
                    this._cacheAuditReportResult = direction == ListSortDirection.Ascending ? _cacheAuditReportResult.OrderBy(a=>a.ActionType.ToString()).ToList()
                                                                : _cacheAuditReportResult.OrderByDescending(a => a.ActionType.ToString()).ToList();
                    break;
                case "_dateTime":
                    // Orders by the timestamp value, so dates sort by time rather than as text.
                    this._cacheAuditReportResult = direction == ListSortDirection.Ascending ? _cacheAuditReportResult.OrderBy(a => a.EventTimestamp).ToList()
                                                                : _cacheAuditReportResult.OrderByDescending(a => a.EventTimestamp).ToList();
                    break;
                case "_timeZone":
                    this._cacheAuditReportResult = direction == ListSortDirection.Ascending ? _cacheAuditReportResult.OrderBy(a => a.Timezone).ToList()
                                                               : _cacheAuditReportResult.OrderByDescending(a => a.Timezone).ToList();
                    break;
                case "_message":
                    this._cacheAuditReportResult = direction == ListSortDirection.Ascending ? _cacheAuditReportResult.OrderBy(a => a.EventMessage).ToList()
                                                               : _cacheAuditReportResult.OrderByDescending(a => a.EventMessage).ToList();
                    break;
                case "_person":
                    this._cacheAuditReportResult = direction == ListSortDirection.Ascending ? _cacheAuditReportResult.OrderBy(a => GetFullName(a.PersonFirstName, a.PersonLastName)).ToList()
                                                                : _cacheAuditReportResult.OrderByDescending(a => GetFullName(a.PersonFirstName, a.PersonLastName)).ToList();
                    break;
                case "_enterprise":
                    this._cacheAuditReportResult = direction == ListSortDirection.Ascending ? _cacheAuditReportResult.OrderBy(a => a.EnterpriseName).ToList()
                                                                : _cacheAuditReportResult.OrderByDescending(a => a.EnterpriseName).ToList();
                    break;
                case "_practice":
                    this._cacheAuditReportResult = direction == ListSortDirection.Ascending ? _cacheAuditReportResult.OrderBy(a => a.PracticeName).ToList()
                                                                : _cacheAuditReportResult.OrderByDescending(a => a.PracticeName).ToList();
                    break;
                case "_station":
                    this._cacheAuditReportResult = direction == ListSortDirection.Ascending ? _cacheAuditReportResult.OrderBy(a => a.StationId).ToList()
                                                                : _cacheAuditReportResult.OrderByDescending(a => a.StationId).ToList();
                    break;
                case "_application":
                    this._cacheAuditReportResult = direction == ListSortDirection.Ascending ? _cacheAuditReportResult.OrderBy(a => a.SourceProductDescription).ToList()
                                                                : _cacheAuditReportResult.OrderByDescending(a => a.SourceProductDescription).ToList();
                    break;
            }

        }
        #endregion

        #region Internal Helper Methods

        /// <summary>
        /// Returns "Last, First degree" when both names are present, for example ("Ann", "Lee")
        /// gives "Lee, Ann " with a trailing space because degree defaults to empty. With only one
        /// name it returns that name alone without degree, and with neither it returns an empty
        /// string.
        /// </summary>
        public static string GetFullName(string firstName, string lastName,string degree="")
        {
            if (string.IsNullOrEmpty(firstName))
            {
                if (string.IsNullOrEmpty(lastName))
                {
                    return "";
                }
                return lastName;
            }

            if (string.IsNullOrEmpty(lastName))
            {
                return firstName;
            }
        
            return lastName + ", " + firstName + " " + degree;
        }

        /// <summary>
        /// Ceiling division of the record count by the page size. Example: 2500 / 1000 is 2 with
        /// 500 left over, so 3 pages and the label reads "of 3"; 0 records give "of 0".
        /// </summary>
        private void CalculateTotalPages()
        {
            int totalRecords = TotalRecordsSize;
            TotalPage = totalRecords / PgSize;

            if (totalRecords % PgSize > 0)
            {
                TotalPage += 1;
            }

            lblTotalPages.Text = "of " + TotalPage.ToString();
        }

        /// <summary>
        /// Converts a one-based page number into an inclusive index range and fills the grid with
        /// it. Example: page 3 of 2500 records starts at 2000, ends at 2999 and is clamped to 2499.
        /// </summary>
        private void GetCurrentRecords(int page)
        {
            int begin = (page - 1) * PgSize;
            int end = begin + PgSize - 1;

            // With zero records end becomes -1, below begin, so GetRecordsByPage returns an empty
            // list.
            if (end >= TotalRecordsSize)
            {
                end = TotalRecordsSize - 1;
            }

            BuildGridColumns(this.GetRecordsByPage(begin, end));
        }

        /// <summary>
        /// Fills the grid with one row per event, with cells in the column order set by
        /// SetupGridView; each row keeps its event in Tag for selection.
        /// </summary>
        private void BuildGridColumns(IEnumerable<AuditEvent> reportResult)
        {
            // The grid is emptied before the null check, so a null page still leaves the grid
            // blank.
            _reportViewGrid.ClearRows();

            _reportViewGrid.Rows.Clear();

            if (reportResult == null)
            {
                return;
            }
            //Dummy image
            blankImage = new Bitmap(16, 16);

            // Layout is suspended while rows are added and resumed at the end; DisplayResults
            // resumes it again if an exception escapes.
            _reportViewGrid.SuspendLayout();

            foreach (AuditEvent de in reportResult)
            {
                using (var newRow = new OutlookGridRow())
                {
                    // Category text is the id with spaces added by Utilities; action text comes
                    // from AuditLog's readable lookup.
                    string category = Utilities.SpaceSentence(de.CategoryId.ToString());
                    string action = AuditLog.GetHumanReadableAction(de.ActionId.ToString());
                    newRow.CreateCells(_reportViewGrid, blankImage, // 0 - pointer
                                       blankImage,                  // 1 - image
                                       GetFullName(de.CreatedByUserFirstName, de.CreatedByUserLastName), // 2 - user
                                       category,                    // 3 - category
                                       action,                      // 4 - action
                                       de.ActionType,               // 5 - actionType
                                       de.EventTimestamp,           // 6 - dateTime
                                       de.Timezone,                 // 7 - timeZone
                                       de.EventMessage,             //  8- message
                                       GetFullName(de.PersonFirstName, de.PersonLastName), // 9 - person
                                       de.EnterpriseName,           // 10 - enterprise
                                       de.PracticeName,             // 11 - practice
                                       de.StationId,                // 12 - station
                                       de.SourceProductDescription, //  13- application
                                       string.Empty                 // 14 - blank
                        );

                    // Row height is fixed at 18 to match the template height set in SetupGridView.
                    newRow.Height = 18;
                    newRow.Tag = de;
                    _reportViewGrid.Rows.Add(newRow);
                }
            }

            _reportViewGrid.ResumeLayout();
            _reportViewGrid.Focus();
            _reportViewGrid.Size = new System.Drawing.Size(1, 1);
        }

        /// <summary>
        /// Copies the inclusive range begin..end out of the cache, stopping early once the index
        /// reaches TotalRecordsSize.
        /// </summary>
        private IEnumerable<AuditEvent> GetRecordsByPage(int begin, int end)
        {
            var auditRecords = new List<AuditEvent>();

            for (int i = begin; i <= end; i++)
            {
                if (i >= TotalRecordsSize)
                {
                    break;
                }

                // On a List, ElementAt uses the indexer, so each lookup is direct rather than a
                // walk from the start.
                auditRecords.Add(_cacheAuditReportResult.ElementAt(i));
            }

            return auditRecords;
        }

        #endregion

        #region  Page Navigation Buttons

        /// <summary>
        /// Always loads page 1, even when there are no pages, which leaves an empty grid.
        /// </summary>
        private void btnFirstPage_Click(object sender, EventArgs e)
        {
            CurrentPageIndex = 1;
            textBoxCurrentPage.Text = CurrentPageIndex.ToString();
            GetCurrentRecords(CurrentPageIndex);
        }
        /// <summary>
        /// Does nothing on the last page; writing the box also refreshes its background colour.
        /// </summary>
        private void btnNxtPage_Click(object sender, EventArgs e)
        {
            if (CurrentPageIndex < TotalPage)
            {
                CurrentPageIndex = CurrentPageIndex + 1;
                textBoxCurrentPage.Text = CurrentPageIndex.ToString();
                GetCurrentRecords(CurrentPageIndex);
            }
        }
        
        /// <summary>
        /// Does nothing on page 1, keeping CurrentPageIndex at 1 or higher.
        /// </summary>
        private void btnPrevPage_Click(object sender, EventArgs e)
        {
            if (CurrentPageIndex > 1)
            {
                CurrentPageIndex = CurrentPageIndex - 1;
                textBoxCurrentPage.Text = CurrentPageIndex.ToString();
                GetCurrentRecords(CurrentPageIndex);
            }
        }

        /// <summary>
        /// Jumps straight to TotalPage when there is at least one page.
        /// </summary>
        private void btnLastPage_Click(object sender, EventArgs e)
        {
            if (TotalPage < 1)
            {
                return;
            }
            CurrentPageIndex = TotalPage;
            textBoxCurrentPage.Text = CurrentPageIndex.ToString();
            GetCurrentRecords(CurrentPageIndex);
        }

        #endregion

        /// <summary>
        /// Enter or Tab in the page box jumps to the typed page if it parses, lies in 1..TotalPage
        /// and differs from the current page; otherwise nothing changes and the key is passed on.
        /// </summary>
        private void textBoxCurrentPage_KeyPress(object sender, KeyPressEventArgs e)
        {
            var textbox = sender as TextBox;
            if (e.KeyChar == '\r' || e.KeyChar == '\t')
            {
                if (textbox != null)
                {
                    int goToIndex = 1;
                    if (int.TryParse(textbox.Text, out goToIndex))
                    {
                        if (goToIndex != CurrentPageIndex && goToIndex > 0 && goToIndex <= TotalPage)
                        {
                            CurrentPageIndex = goToIndex;
                            GetCurrentRecords(CurrentPageIndex);
                            e.Handled = true;
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Loads the page typed in the box when it is valid; otherwise it writes CurrentPageIndex
        /// back into the box and reloads nothing, so the grid keeps its current rows.
        /// </summary>
        private void ReportForGivenPage()
        {
            int goToIndex = 1;

            if (int.TryParse(textBoxCurrentPage.Text.Trim(), out goToIndex) && goToIndex > 0 && goToIndex <= TotalPage)
            {
                CurrentPageIndex = goToIndex;
                GetCurrentRecords(CurrentPageIndex);
            }
            else
            {
                textBoxCurrentPage.Text = CurrentPageIndex.ToString();
            }
        }

        /// <summary>
        /// Marks the page box pink while its text is not a page number between 1 and TotalPage;
        /// with no pages, any text keeps the normal background.
        /// </summary>
        private void textBoxCurrentPage_TextChanged(object sender, EventArgs e)
        {
            var textbox = sender as TextBox;
            if (textbox != null)
            {
                
                if (TotalPage > 0)
                {
                    int goToIndex = 1;

                    if (int.TryParse(textbox.Text, out goToIndex) && goToIndex > 0 && goToIndex <= TotalPage)
                    {
                        textbox.BackColor = SystemColors.Window;
                    }
                    else
                    {
                        textbox.BackColor = Color.Pink;
                    }
                }
                else
                {
                    textbox.BackColor = SystemColors.Window;
                }
            }
        }
    }
}
