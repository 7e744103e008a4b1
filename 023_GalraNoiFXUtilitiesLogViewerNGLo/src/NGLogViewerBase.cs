/*
 * Hosts a grid that loads one or more XML log files, where each file holds a run of event elements
 * with no single root, and turns each event into a FileData row the user can filter, sort, copy
 * and export. Rows from every loaded file live in one list bound to the grid. A static list of
 * fileMetaData entries records which files are open and carries the refresh and delete flags that
 * the FileList dialogs leave on them. Loading runs from a dialog, a drop or a host call into
 * grabFile and then fillGrid, and the flags isArchiveData, refreshFiles and isFromNewFile decide
 * whether fillGrid clears the grid first and whether it records a new file entry. Operations that
 * rebuild the grid are wrapped in saveGridState and restoreGridState so the user's layout
 * survives, and the Excel, CSV and fixed-width text exports walk the grid's visible rows.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Data;
using System.Drawing;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using System.Xml.Linq;

using Infragistics.Win.UltraWinGrid;

using GalraNo.iFX.Utilities.LogViewer.Common;
using System.Threading;
using Infragistics.Win;
using Infragistics.Win.Misc;
using Infragistics.Documents.Excel;
using Microsoft.Win32;
using Infragistics.Win.UltraWinGrid.ExcelExport;

namespace GalraNo.iFX.Utilities.LogViewer.NGLogViewer
{
    /// <summary>
    /// The control owns one grid and a vertical toolbar. Its static members (host name, the delete
    /// and refresh flags and the open-file list) are shared by every instance in the process.
    /// </summary>
    public class NGLogViewerBase : UserControl
    {
        /// <summary>
        /// Cap on open files, checked only in getFileFromDialog: at exactly 40 open files that path
        /// refuses to open a dialog, and a larger selection is trimmed to the free slots.
        /// Drag-and-drop, refresh and Ulv_loadExternalFile call grabFile without consulting it.
        /// </summary>
        private const int MAX_NUMBER_OF_LOG_FILES = 40;

        #region globals
        /// <summary>
        /// Paths picked in the last file dialog. getFileFromDialog narrows this list to the files
        /// that can still be loaded and empties it after a pass that runs to the end.
        /// </summary>
        List<string> selectedFiles = new List<string>();

        /// <summary>
        /// Path given to Ulv_loadExternalFile. Its extension builds the open-dialog filter, so
        /// ".log" gives "Log files (*.log)|*.log", and its folder is the first fallback when
        /// ArchivePath does not exist.
        /// </summary>
        private string _logFileName;

        /// <summary>
        /// Exposes the private archive folder. tsBtn_LoadNewLog_Click may overwrite it with a
        /// fallback folder, so the value read back can differ from the one set.
        /// </summary>
        public string Ulv_ArchivePath
        {
            get { return this.ArchivePath; }

            set { this.ArchivePath = value; }
        }

        /// <summary>
        /// Sub-folder name appended to a fallback archive folder when looking for archives.
        /// saveFileDialog also uses it as the initial directory of the save dialogs.
        /// </summary>
        public string Ulv_ArchiveFolderName
        {
            get { return this.ArchiveFolderName; }

            set { this.ArchiveFolderName = value; }
        }

        /// <summary>
        /// Prefix for export dialog titles and default file names; when null or empty,
        /// saveFileDialog uses a fixed default. Because it is static, setting it on one instance
        /// affects all of them.
        /// </summary>
        public static string Ulv_HostApp { get; set; }

        /// <summary>
        /// Set true right before the remove dialog opens and read back after it closes. Rows are
        /// removed only if it is still true, and it is reset afterwards; a multi-file refresh also
        /// clears it.
        /// </summary>
        internal static bool deleteFiles { get; set; }

        /// <summary>
        /// True only while a multi-file refresh runs. fillGrid then skips adding a fileMetaData
        /// entry, because the file already has one, and removeFilesFromGrid skips its own rebind,
        /// because the refresh rebinds once at the end.
        /// </summary>
        internal static bool refreshFiles { get; set; }

        private string ArchiveFolderName;
        /// <summary>
        /// 1,048,576 is the row limit of one worksheet in the 2007 workbook format.
        /// SaveToExcelThread splits larger grids over several worksheets, and the row-exporting
        /// handler uses this value as the row offset per sheet.
        /// </summary>
        private int maxRowCount = 1048576;

        /// <summary>
        /// Progress window shown during the threaded Excel export. It is closed on the UI thread in
        /// the finally block of SaveToExcelThread.
        /// </summary>
        private StatusForm statusForm;
        private Thread exportToExcelThread;
        /// <summary>
        /// One hundredth of the grid's row count at export start, so the progress bar steps about
        /// once per percent. With fewer than 100 rows it is 0, and no steps happen.
        /// </summary>
        private int progressChunkValue;

        List<FileData> logDataList = new List<FileData>();       // The grid's data source.
        List<string> colHeadingCaption = new List<string>();     // Save default column headings.
        /// <summary>
        /// Because the list is static, every instance shares it. clearGrid empties it, fillGrid
        /// appends to it, and resetGrid removes the entries whose deleteFlag is set.
        /// </summary>
        internal static List<fileMetaData> fileMetaDataList = new List<fileMetaData>();  // Save the list of open files.
        private bool headingsAreNotSet = true;                    // flag for the first read of column headings.
        /// <summary>
        /// Never reset, so numbering continues after a clear. After three files get 0, 1 and 2 and
        /// the grid is cleared, the next file gets 3.
        /// </summary>
        int fileIndex;                                            // Keep track of the order files are loaded.

        /// <summary>
        /// Combined with the user's temp folder in the constructor. Because the name is fixed,
        /// every instance of the control reads and writes the same file.
        /// </summary>
        string cacheLogFileName = @"logviewergridcache.xml";      // Grid state file.

        /// <summary>
        /// Header appearances swapped by the filter-changed handler: pale green marks a column with
        /// filter conditions, and transparent restores the normal look.
        /// </summary>
        Infragistics.Win.Appearance appNormal = new Infragistics.Win.Appearance();
        Infragistics.Win.Appearance appFilter = new Infragistics.Win.Appearance();

        public string cellText;

        int excelVersion;

        private bool gridFilled;
        /// <summary>
        /// When false, fillGrid clears the rows and the open-file list before adding the new file.
        /// Callers set it true around loads that should append to what is shown and set it back to
        /// false afterwards.
        /// </summary>
        private bool isArchiveData;
        private bool clientHasExcel;
        /// <summary>
        /// True only during the Load New Log dialog. It makes getFileFromDialog save the layout,
        /// clear the grid and restore the layout before loading, so the picked file replaces the
        /// grid contents.
        /// </summary>
        private bool isFromNewFile;
        private string tempLogStateFile;
        /// <summary>
        /// Starting folder for the custom filter save and load dialogs, taken from the user's
        /// personal documents folder.
        /// </summary>
        private string userMyDocumentsPath;
        private string ArchivePath;
        private string NGLogReaderTitle;
        private bool testit;
        /// <summary>
        /// Set by Ulv_loadExternalFile. When true, the File Name column (index 2) and the Add and
        /// Remove buttons are hidden, and every rebuild of the grid hides them again.
        /// </summary>
        private bool singleFileMode;
        /// <summary>
        /// Set only by ShowCorrelationIDs. Every rebuild of the grid uses it to decide whether
        /// column 3 is shown, and the CSV and text exports pick their header layout from it.
        /// </summary>
        private bool showCorrelationIdCol;

        #endregion globals

        /// <summary>
        /// Instantiate the UserControl, the grid and the menu buttons.
        /// </summary>
        public NGLogViewerBase()
        {
            // InitializeComponent builds the band with its columns in this index order: 0
            // strDateTime, 1 logInfoLevel, 2 shortfileName, 3 correlationId, 4 logMessage, 5
            // fileName. Every numeric column index in this class relies on that order, so
            // reordering the AddRange call changes which columns get hidden, captioned and
            // exported.
            InitializeComponent();

            // Until a file is loaded, only Load New Log is usable; fillGrid enables the other
            // buttons once rows are bound.
            tsBtn_LoadNewLog.Enabled = true;
            tsBtn_AddLogToGrid.Enabled = false;
            tsBtn_Refresh.Enabled = false;
            tsBtn_RemoveFiles.Enabled = false;
            tsBtn_ExportToExcel.Enabled = false;
            tsBtn_ExportToCSV.Enabled = false;
            tsBtn_ExportToText.Enabled = false;
            tsBtn_ClearGrid.Enabled = false;
            tsBtn_SaveCustomFilter.Enabled = false;
            tsBtn_LoadCustomFilter.Enabled = false;

            // checkExcelVersion returns 0 when it finds no numbered registry subkey or cannot read
            // the registry. The Excel button then stays hidden, while any nonzero version marks
            // the client as able to export.
            if (this.checkExcelVersion() != 0)
            {
                clientHasExcel = true;
            }
            else
            {
                tsBtn_ExportToExcel.Enabled = false;
                tsBtn_ExportToExcel.Visible = false;
            }

            // The menu is created once here. Its Copy item uses the grid's own copy action, and
            // MouseUp decides whether the menu may appear.
            createContextMenu();

            appNormal.BackColor = Color.Transparent;
            appFilter.BackColor = Color.PaleGreen;

            tempLogStateFile = Path.Combine(Path.GetTempPath(), cacheLogFileName);

            userMyDocumentsPath = System.Environment.GetFolderPath(Environment.SpecialFolder.Personal);
            // The double-click handler is attached here, while the other grid events are attached
            // in InitializeComponent.
            fileDataUltraGrid.DoubleClickCell += new DoubleClickCellEventHandler(this.fileDataUltraGrid_DoubleClickCell);
            // This runs before any host call can set singleFileMode, so at construction the File
            // Name column stays visible. clearGrid calls it again with the current mode.
            setStaticUtrgridSettings();
            NGLogViewerBase.refreshFiles = false;
            NGLogViewerBase.deleteFiles = false;

            // Long cell text is cut with an ellipsis in the grid; double-clicking a message cell
            // opens the full text in a separate dialog.
            this.fileDataUltraGrid.DisplayLayout.Override.CellAppearance.TextTrimming =
                Infragistics.Win.TextTrimming.EllipsisCharacter;
        }


        /// <summary>
        /// Shows column 3 now and records the choice. Later clears, resets and rebinds then keep
        /// the column visible, and both exports include the Correlation ID field.
        /// </summary>
        public void ShowCorrelationIDs()
        {
            fileDataUltraGrid.DisplayLayout.Bands[0].Columns[3].Hidden = false;
            showCorrelationIdCol = true;
        }


        #region api
        /// <summary>
        /// Call this function to load a log file directly from the calling application.
        /// </summary>
        /// <param name="fileName"></param>
        public void Ulv_loadExternalFile(string fileName, bool Ulv_singleFileMode)
        {
            try
            {
                NGLogReaderTitle = Path.GetFileName(fileName);
                // Kept for tsBtn_LoadNewLog_Click and getFileFromDialog, which use its folder and
                // extension even when the file itself does not exist.
                _logFileName = fileName;

                singleFileMode = Ulv_singleFileMode;
                // Hiding the buttons here covers the case where the file is missing and no load
                // follows. fillGrid and resetAllButtonStates hide the same buttons whenever they
                // run in this mode.
                if (singleFileMode)
                {
                    tsBtn_AddLogToGrid.Enabled = false;
                    tsBtn_AddLogToGrid.Visible = false;
                    tsBtn_RemoveFiles.Enabled = false;
                    tsBtn_RemoveFiles.Visible = false;
                }

                // isArchiveData is false outside append operations, so the fillGrid call inside
                // grabFile clears the grid and the open-file list first. A host call therefore
                // replaces whatever was shown instead of adding to it.
                if (File.Exists(fileName))
                {
                    grabFile(fileName);

                    if (singleFileMode)
                    {
                        this.fileDataUltraGrid.Text = "GalraNo LogViewer: " + Path.GetFileName(fileName);
                    }
                }
                else
                {
                    // For a missing file the grid is still emptied, both rows and open-file list.
                    // The layout is saved before and restored after, so it carries over to the
                    // next load.
                    saveGridState();
                    clearGrid();
                    restoreGridState();
                }
            }
            catch (Exception ex)
            {
                // Read failures raised by grabFile, such as a locked file, end here. XML parse
                // errors are reported inside grabFile and do not reach this handler.
                ErrorHandler.HandleException(ex, "File import API (loadExternalFile) failed.");
            }
        }

        /// <summary>
        /// Convenience overload that always turns single-file mode off, since it passes false.
        /// </summary>
        public void Ulv_loadExternalFile(string fileName)
        {
            // call the over-loaded method for multi-file mode.
            Ulv_loadExternalFile(fileName, false);
        }

        #endregion api

        #region init

        /// <summary>
        /// Set grid defaults.
        /// </summary>
        void setStaticUtrgridSettings()
        {
            // Column index 2 is the short file name and index 3 the correlation id, following the
            // order set in InitializeComponent. The remaining settings are fixed grid options,
            // reapplied each time clearGrid runs.
            if (singleFileMode)
            {
                this.fileDataUltraGrid.DisplayLayout.Bands[0].Columns[2].Hidden = true;
            }
            this.fileDataUltraGrid.DisplayLayout.Bands[0].Columns[3].Hidden = !showCorrelationIdCol;
            this.fileDataUltraGrid.Text = "GalraNo LogViewer";
            // The user may split the grid into at most two row scroll regions, while column scroll
            // regions stay at one.
            this.fileDataUltraGrid.DisplayLayout.MaxRowScrollRegions = 2;
            this.fileDataUltraGrid.DisplayLayout.MaxColScrollRegions = 1;
            this.fileDataUltraGrid.DisplayLayout.Override.TipStyleCell = Infragistics.Win.UltraWinGrid.TipStyle.Show;
            this.fileDataUltraGrid.DisplayLayout.Override.RowAlternateAppearance.BackColor = Color.FromArgb(241, 245, 250);
            this.fileDataUltraGrid.DisplayLayout.Override.RowAlternateAppearance.ForeColor = Color.Black;
        }

        private void setMenuButtonState()
        {
            if (clientHasExcel == true) tsBtn_ExportToExcel.Enabled = true;
            tsBtn_ClearGrid.Enabled = true;
            tsBtn_AddLogToGrid.Enabled = true;
            tsBtn_Refresh.Enabled = true;
            tsBtn_RemoveFiles.Enabled = true;
            tsBtn_ExportToCSV.Enabled = true;
            tsBtn_ExportToText.Enabled = true;
            tsBtn_SaveCustomFilter.Enabled = true;
            tsBtn_LoadCustomFilter.Enabled = true;

        }

        /// <summary>
        /// The menu starts hidden; fileDataUltraGrid_MouseUp shows it on a right-click only when
        /// the grid has rows.
        /// </summary>
        private void createContextMenu()
        {
            this.fileDataUltraGrid.ContextMenuStrip = new ContextMenuStrip();
            this.fileDataUltraGrid.ContextMenuStrip.Items.Add("Copy");
            this.fileDataUltraGrid.ContextMenuStrip.ItemClicked += ContextMenuStrip_ItemClicked;
            this.fileDataUltraGrid.ContextMenuStrip.Visible = false;
        }

        /// <summary>
        /// Reads the subkey names under a registry key in the local machine hive and keeps the
        /// largest name that parses as a number, rounded up. Names "14.0", "16.0" and "Common" give
        /// 16, and "12.5" alone would give 13. A missing key makes OpenSubKey return null, the
        /// following call throws, and the method reports the error and returns 0.
        /// </summary>
        private int checkExcelVersion()
        {
            int version = 0;
            float maxVersion = 0;
            RegistryKey regKey;
            
            try
            {
                regKey = Registry.LocalMachine.OpenSubKey(@"SOFTWARE\Microsoft\Office");
                regKey.GetSubKeyNames();

                foreach (string keyName in regKey.GetSubKeyNames())
                {
                    if (float.TryParse(keyName, out maxVersion))
                    {
                        if (maxVersion > version)
                            version = (Int32)Math.Ceiling(maxVersion);
                    }
                }
            }
            catch (Exception ex)
            {
                ErrorHandler.HandleException(ex, "Failed to get Excel Version.");
                return 0;
            }
            return version;
        }

        #endregion init



        #region events

        /// <summary>
        /// Set all of the buttons to enabled, or disabled state.
        /// </summary>
        private void resetAllButtonStates()
        {
            tsBtn_LoadNewLog.Enabled = true;
            tsBtn_ExportToExcel.Enabled = false;
            tsBtn_AddLogToGrid.Enabled = false;
            tsBtn_ExportToCSV.Enabled = false;
            tsBtn_ExportToText.Enabled = false;
            tsBtn_ClearGrid.Enabled = false;
            tsBtn_Refresh.Enabled = false;
            tsBtn_RemoveFiles.Enabled = false;
                tsBtn_SaveCustomFilter.Enabled = false;
                tsBtn_LoadCustomFilter.Enabled = false;
            if (singleFileMode)
            {
                tsBtn_AddLogToGrid.Enabled = false;
                tsBtn_AddLogToGrid.Visible = false;
                tsBtn_RemoveFiles.Enabled = false;
                tsBtn_RemoveFiles.Visible = false;
            }
        }

        /// <summary>
        /// Reload all open log files.
        /// </summary>
        private void tsBtn_Refresh_Click(object sender, EventArgs e)
        {
            // Nothing is loaded, so there is nothing to reload.
            if (fileMetaDataList.Count() == 0)
            {
                return;
            }

            // A single file is reloaded without asking. clearGrid empties the rows and the
            // open-file list. grabFile then runs with isArchiveData and refreshFiles false, reads
            // the file again and creates a fresh fileMetaData entry, after which the saved layout
            // is put back.
            if (fileMetaDataList.Count() == 1)
            {
                string fileName = fileMetaDataList[0].fullFileName;
                saveGridState();
                clearGrid();
                grabFile(fileName);
                restoreGridState();

                if (singleFileMode)
                {
                    this.fileDataUltraGrid.Text = "GalraNo LogViewer: " + Path.GetFileName(fileName);
                }
            }
            else
            {
                // With several files, the FileList dialog lets the user choose which ones to
                // reload. The chosen entries come back with refreshFlag set, and each is also
                // given deleteFlag so its old rows are removed first.
                FileList frmRefresh = new FileList(FileList.popupFunction.REF);
                frmRefresh.ShowDialog();
                for (int i = 0; i < fileMetaDataList.Count(); i++)
                {
                    if (fileMetaDataList[i].refreshFlag == true)
                    {
                        fileMetaDataList[i].deleteFlag = true;
                    }
                }


                // refreshFiles stops removeFilesFromGrid from rebinding and stops fillGrid from
                // adding duplicate metadata entries, because the refreshed files keep their
                // existing ones.
                refreshFiles = true;
                removeFilesFromGrid();

                // isArchiveData true makes each reload append to the remaining rows instead of
                // clearing them. Each reloaded file's rows go to the end of the list, so every
                // file's rows stay contiguous, which removeFilesFromGrid depends on. Clearing
                // deleteFlag afterwards keeps resetGrid from dropping these entries.
                isArchiveData = true;
                for (int i = 0; i < fileMetaDataList.Count(); i++)
                {
                    if (fileMetaDataList[i].refreshFlag == true)
                    {
                        grabFile(fileMetaDataList[i].fullFileName);
                        fileMetaDataList[i].deleteFlag = false;
                        fileMetaDataList[i].refreshFlag = false;
                    }
                }
                refreshFiles = false;
                deleteFiles = false;
                isArchiveData = false;
                // The layout is saved before resetGrid rebinds the list and restored after it, so
                // the user's column settings survive the reload.
                saveGridState();
                resetGrid();
                restoreGridState();
                return;
            }

        }

        /// <summary>
        /// Remove selected files from grid.
        /// </summary>
        private void tsBtn_RemoveFiles_Click(object sender, EventArgs e)
        {
            // The branch depends on the number of open files: none shows a notice, one asks
            // whether to clear everything, and more than one opens the FileList dialog to pick
            // files.
            DialogResult result;

            if (fileMetaDataList.Count() == 0)
            {
                string message = "No Files to Remove from Grid!";
                string caption = "Data Grid Empty";
                MessageBoxButtons buttons = MessageBoxButtons.OK;

                result = MessageBox.Show(this, message, caption, buttons, MessageBoxIcon.Question,
                                         MessageBoxDefaultButton.Button1);
            }
            else if (fileMetaDataList.Count() == 1)
            {
                string message = "There is only one file in the grid. Remove it?";
                string caption = "Data Delete";
                MessageBoxButtons buttons = MessageBoxButtons.YesNo;

                result = MessageBox.Show(this, message, caption, buttons, MessageBoxIcon.Question,
                                              MessageBoxDefaultButton.Button1);
                if (result == DialogResult.Yes)
                {
                    // Removing the only file clears the rows and the open-file list and returns
                    // the toolbar to its empty state. Unlike refresh, this does not save the
                    // layout first.
                    clearGrid();
                    resetAllButtonStates();
                    return;
                }
            }
            else
            {
                // The dialog marks the chosen entries with deleteFlag. removeFilesFromGrid then
                // drops their rows, and resetGrid removes those entries.
                FileList frmDelete = new FileList(FileList.popupFunction.DEL);
                // helps to refresh the filter buttons.
                NGLogViewerBase.deleteFiles = true;
                frmDelete.ShowDialog();
                // The static flag is read back after the dialog closes, so anything that resets it
                // while the dialog is open skips the removal entirely.
                if (NGLogViewerBase.deleteFiles)
                    removeFilesFromGrid();
                NGLogViewerBase.deleteFiles = false;
                return;
            }
        }

        /// <summary>
        /// Open a log file from a dialog box.
        /// </summary>
        private void tsBtn_LoadNewLog_Click(object sender, EventArgs e)
        {
            // The fallback runs only when ArchivePath does not exist. It tries the folder of
            // _logFileName, then the application base folder, and then that folder plus
            // ArchiveFolderName if such a sub-folder exists. For example, with a missing
            // ArchivePath, a log in folder D and ArchiveFolderName "Archive", the dialog opens in
            // D\Archive if it exists and in D otherwise. A null _logFileName gives a null folder,
            // which Directory.Exists rejects, so the base folder is used. Any exception in this
            // method is swallowed with no message.
            try
            {
                // check to see if the defualt app archive path exists.  If not, create an alternate!
                if (!Directory.Exists(ArchivePath))
                {
                    // set alt folder to log file's folder
                    ArchivePath = Path.GetDirectoryName(_logFileName);
                    if (!Directory.Exists(ArchivePath))
                    {
                        //  if the log file's folder no longer exists, then set it to the local assembly's folder.
                        ArchivePath = AppDomain.CurrentDomain.BaseDirectory;
                    }

                    // from here, now check to see if there are any archive folders in the alternate path.
                    if (!string.IsNullOrEmpty(ArchivePath))
                    {
                        // This is a reset function tat set the path back to the default if needed
                        // after the searches are completed!
                        string tmpPath = ArchivePath;

                        // now copbine with any archive folders located in alternate path!
                        if (!string.IsNullOrEmpty(ArchiveFolderName))
                        {
                            // Joins the two parts with exactly one backslash, whether or not the
                            // path already ends in one.
                            if (ArchivePath.EndsWith(@"\"))
                            {
                                ArchivePath = ArchivePath + ArchiveFolderName;
                            }
                            else
                            {
                                ArchivePath = ArchivePath + @"\" + ArchiveFolderName;
                            }

                            // tmpPath holds the fallback folder, so a missing archive sub-folder
                            // leaves ArchivePath at the fallback instead of at a path that does
                            // not exist.
                            if (!Directory.Exists(ArchivePath))
                            {
                                ArchivePath = tmpPath;
                            }
                        }
                    }
                }

                // isFromNewFile is true only for this call, making getFileFromDialog save the
                // layout, clear the grid and restore the layout before loading the picked file.
                isFromNewFile = true;
                // 'false' == only read one file at a time.
                getFileFromDialog();
                isFromNewFile = false;
                isArchiveData = false;
            }
            catch (Exception)
            {
            }
        }

        /// <summary>
        /// Save the grid state.
        /// </summary>
        private void tsBtn_SaveCustomFilter_Click(object sender, EventArgs e)
        {
            userSaveGridState();
        }

        /// <summary>
        /// Load a custom grid state.
        /// </summary>
        private void tsBtn_LoadCustomFilter_Click(object sender, EventArgs e)
        {
            userLoadGridState();
        }


        private void tsBtn_ExportToExcel_Click(object sender, EventArgs e)
        {
            convert_to_Excel();
        }

        /// <summary>
        /// Import a log file into the grid.
        /// </summary>
        private void tsBtn_AddLogToGrid_Click(object sender, EventArgs e)
        {
            // isArchiveData true makes fillGrid append each picked file to the rows already shown.
            // Multi-select is on, and the flag is reset once the dialog work finishes.
            isArchiveData = true;
            // set this flag to allow multi file select.
            getFileFromDialog(true);
            isArchiveData = false;
        }

        private void tsBtn_ExportToCSV_Click(object sender, EventArgs e)
        {
            convertUG_To_CSV();
        }

        private void tsBtn_ExportToText_Click(object sender, EventArgs e)
        {
            convertUG_To_Text();
        }

        /// <summary>
        /// Clear the grid and update its state.
        /// </summary>
        private void tsBtn_ClearGrid_Click(object sender, EventArgs e)
        {
            clearGrid();
        }

        private void btn_Exit_Click(object sender, EventArgs e)
        {
            Application.Exit();
        }

        /// <summary>
        /// Copy the selected cells with a right click.
        /// </summary>
        private void ContextMenuStrip_ItemClicked(object sender, ToolStripItemClickedEventArgs e)
        {
            switch (e.ClickedItem.Text)
            {
                case "Copy":
                    {
                        // Copies the selected cells, since InitializeComponent sets
                        // AllowMultiCellOperations to Copy.
                        this.fileDataUltraGrid.PerformAction(Infragistics.Win.UltraWinGrid.UltraGridAction.Copy);
                        break;
                    }
            }
        }

        /// <summary>
        /// display the context menu.
        /// </summary>
        private void fileDataUltraGrid_MouseUp(object sender, MouseEventArgs e)
        {
            if (e.Button.ToString().Equals("Right"))
            {
                // On an empty grid the menu is hidden, so Copy cannot run against no rows.
                if (fileDataUltraGrid.Rows.Count > 0)
                    this.fileDataUltraGrid.ContextMenuStrip.Visible = true;
                else
                    this.fileDataUltraGrid.ContextMenuStrip.Visible = false;
            }
        }
        #endregion events

        #region functions

        /// <summary>
        /// Import a log file from a dialog box.
        /// </summary>
        private void getFileFromDialog(bool enableMultiSelect = false)
        {
            // Checks run in this order: the open-file limit, the dialog, trimming an over-limit
            // selection, and then a load for each file. For example, with 35 files open and 8
            // picked, the total is 43, which exceeds 40. After the user answers Yes, picks that
            // are already open are dropped and at most 5 of the rest remain.
            try
            {
                // The test uses equality, so the refusal applies when exactly 40 files are open.
                if (fileMetaDataList.Count == MAX_NUMBER_OF_LOG_FILES)
                {
                    string sMessage = string.Format(
                        "Maximum number ({0}) of log files have already been loaded.{1}If you wish to clear the current log files and view a different{1}log file then click the 'Open Log File' button.",
                        MAX_NUMBER_OF_LOG_FILES, Environment.NewLine);
                    string sCaption = "Max files allowed to be open in the Log Viewer has been reached.";

                    MessageBox.Show(this, sMessage, sCaption,
                                    MessageBoxButtons.OK, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1);
                    return;
                }

                DialogResult result;
                using (OpenFileDialog ofd = new OpenFileDialog())
                {
                    ofd.Filter = string.Format("Log files (*{0})|*{0}", Path.GetExtension(_logFileName));
                    ofd.InitialDirectory = this.ArchivePath;
                    ofd.RestoreDirectory = true;
                    ofd.Title = string.Format("Select log file{0}", enableMultiSelect ? "(s)" : "");
                    ofd.Multiselect = enableMultiSelect;
                    result = ofd.ShowDialog();
                    // FileNames is empty when the dialog is cancelled, and the next check also
                    // requires an OK result.
                    selectedFiles = ofd.FileNames.ToList();
                }

                if ((selectedFiles.Count == 0) || (result != DialogResult.OK))
                    return;

                if (selectedFiles.Count + fileMetaDataList.Count > MAX_NUMBER_OF_LOG_FILES)
                {
                    string sMessage = string.Format(
                        "Click 'Yes' to continue using the first {0} files selected{1}which have not already been loaded into the Log Viewer.{1}Otherwise, click 'No'.",
                        MAX_NUMBER_OF_LOG_FILES - fileMetaDataList.Count, Environment.NewLine);
                    string sCaption = string.Format("Max files allowed to be open in Log Viewer: {0}, Files Already Open: {1}",
                            MAX_NUMBER_OF_LOG_FILES, fileMetaDataList.Count);

                    result = MessageBox.Show(this, sMessage, sCaption,
                        MessageBoxButtons.YesNo, MessageBoxIcon.Warning,
                        MessageBoxDefaultButton.Button1);

                    if (result == DialogResult.No)
                        return;

                    // This filter compares full paths with case-sensitive !=, while isOpen below
                    // ignores case. A path that differs only in case survives here and is caught
                    // later by isOpen.
                    selectedFiles = selectedFiles.Where(fn => fileMetaDataList.TrueForAll(s => s.fullFileName != fn))
                        .ToList();
                    // Take keeps the first picks in dialog order; with 35 files open and 8 new
                    // picks, the first 5 remain.
                    if (selectedFiles.Count > MAX_NUMBER_OF_LOG_FILES - fileMetaDataList.Count)
                        selectedFiles = selectedFiles.Take(MAX_NUMBER_OF_LOG_FILES - fileMetaDataList.Count).ToList();
                    if (selectedFiles.Count == 0)
                    {
                        sMessage = "All of the selected files are currently open in the Log Viewer.";
                        sCaption = "";

                        MessageBox.Show(this, sMessage, sCaption,
                                        MessageBoxButtons.OK, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1);
                        return;
                    }
                }

                // paint the cursor to a wait state...
                this.Cursor = Cursors.WaitCursor;

                // Matches full paths while ignoring case under the current culture. The lastFile
                // test below uses it as well.
                bool isOpen(string file) => fileMetaDataList.Exists(s => string.Equals(s.fullFileName,
                    file, StringComparison.CurrentCultureIgnoreCase));

                // Walking backwards lets RemoveAt(x) drop an already-open pick without shifting
                // the picks still to visit. For picks A, B and C where only A is open, C loads
                // with lastFile false, since B among the earlier picks is not open. B loads with
                // lastFile true, since A is open, and A is then removed because more than one pick
                // remains.
                for (int x = selectedFiles.Count - 1; x >= 0; x--)
                {
                    var selectedFile = selectedFiles[x];
                    if (isOpen(selectedFile))
                    {
                        // With single selection, an already-open pick ends the method with no
                        // message. With multi-selection it is dropped, unless it is the only pick
                        // left, in which case the user is told to use Refresh instead.
                        if (enableMultiSelect)
                        {
                            if (selectedFiles.Count > 1)
                            {
                                selectedFiles.RemoveAt(x);
                            }
                            else
                            {
                                // well if it is already in the grid, then force the user to refresh the grid.
                                MessageBox.Show(this, "That file is already loaded in the grid.  Select Refresh to reload it.",
                                    "Cannot Load File",
                                   MessageBoxButtons.OK, MessageBoxIcon.Question,
                                   MessageBoxDefaultButton.Button1);
                                return;
                            }
                            continue;
                        }
                        return;
                    }

                    // Only the Load New Log path sets isFromNewFile, and it allows one pick. This
                    // block therefore runs once, emptying the grid and the open-file list before
                    // the load while keeping the layout.
                    if (isFromNewFile == true)
                    {
                        saveGridState();
                        clearGrid();
                        restoreGridState();
                    }

                    // The walk is backwards, so the front-most file not already open is loaded
                    // last. Only that call binds the grid and sets the sort indicators; the
                    // earlier files only add rows.
                    grabFile(selectedFile, selectedFiles.Take(x).All(isOpen));

                    // In single-file mode the grid caption names the loaded file.
                    if (singleFileMode)
                    {
                        this.fileDataUltraGrid.Text = "GalraNo LogViewer: " + Path.GetFileName(selectedFile);
                    }
                }
                this.Cursor = Cursors.Default;
                selectedFiles.Clear();
            }
            catch (Exception ex)
            {
                // Read errors from grabFile, such as a file deleted between picking and loading,
                // land here; parse errors are reported inside grabFile.
                ErrorHandler.HandleException(ex, "Unable to import the log file");
            }
        }

        /// <summary>
        /// Read a log file.
        /// </summary>
        public void grabFile(string filePath, bool lastFile = true)
        {
            XElement xml;
            bool done = false;

            // The loop ends after one pass. done becomes true both when parsing succeeds and
            // when it throws XmlException.
            while (!done)
            {
                try
                {

                    xml = XElement.Parse("<logfile>" + File.ReadAllText(filePath) + "</logfile>");
                    done = true;

                    // Columns 0, 1 and 2 (date, level and short file name) are marked for
                    // ascending sort only after the final file of a pass binds.
                    fillGrid(xml, filePath, lastFile);
                    if (lastFile)
                    {
                        UltraGridBand bnd = fileDataUltraGrid.DisplayLayout.Bands[0];
                        bnd.Columns[0].SortIndicator = SortIndicator.Ascending;
                        bnd.Columns[1].SortIndicator = SortIndicator.Ascending;
                        bnd.Columns[2].SortIndicator = SortIndicator.Ascending;
                    }
                }
                catch (System.Xml.XmlException xe)
                {
                    done = true;
                    ErrorHandler.HandleException(xe, "Unable to parse the log file.");
                }
            }

        }


        /// <summary>
        /// Accepts only file drops. Resetting isArchiveData here means the first file of the coming
        /// drop replaces the grid.
        /// </summary>
        private void fileDataUltraGrid_DragEnter(object sender, DragEventArgs e)
        {
            if (e.Data.GetDataPresent(DataFormats.FileDrop))
            {
                e.Effect = DragDropEffects.All;
            }
            else
            {
                e.Effect = DragDropEffects.None;
            }

            // forces the saving and loading of the column header attributes
            isArchiveData = false;
        }

        /// <summary>
        /// Files load in the dropped order. The first one is read while isArchiveData is false, so
        /// fillGrid clears the grid; in a drop of more than one file the flag is then set, so later
        /// files append. Each call passes lastFile as true, so the grid rebinds after every file.
        /// This path has no limit or duplicate check, so a file that is already open is read again
        /// as new rows with a second metadata entry.
        /// </summary>
        private void fileDataUltraGrid_DragDrop(object sender, DragEventArgs e)
        {
            try
            {

                if (e.Data.GetDataPresent(DataFormats.FileDrop))
                {
                    string[] files = (string[])e.Data.GetData(DataFormats.FileDrop);

                    foreach (string file in files)
                    {
                        grabFile(file);
                        if (files.Count() > 1)
                            isArchiveData = true;
                    }
                }

                // the grid now doesn't need the column headings to be reset.
                isArchiveData = false;
            }
            catch (Exception ex)
            {
                ErrorHandler.HandleException(ex, "Grid Drag and Drop failed.");
            }
        }

        /// <summary>
        /// Process the file into the grid.
        /// </summary>
        private void fillGrid(XElement Data, string logFileName, bool lastFile = true)
        {
            FileData newRow;

            try
            {
                // Runs once, on the first load, while the grid still shows the captions set in
                // InitializeComponent. Later rebinds copy these captions back by column index.
                if (headingsAreNotSet)
                {
                    saveColumnHeadings();
                }

                // When not appending, clearGrid empties the rows and the open-file list, so the
                // file read here becomes the only one recorded.
                if (!isArchiveData)
                {
                    isArchiveData = false;
                    clearGrid();
                }

                XElement[] xelist = Data.Elements("event").ToArray<XElement>();
                bool encrypted;
                string message;

                foreach (XElement logEvent in xelist)
                {
                    newRow = new FileData();

                    // DateTime.Parse uses the current culture. The value is stored as text in
                    // year-month-day order with milliseconds, so sorting the column as text also
                    // sorts by time.
                    newRow.strDateTime = string.Format("{0:yyyy-MM-dd HH:mm:ss.fff}",
                                                       DateTime.Parse(logEvent.Element("datetime").Value));
                    newRow.logInfoLevel = logEvent.Element("level").Value;
                    encrypted = false;
                    // The encrypted element is optional. A missing or unparseable value leaves
                    // encrypted false, and the message is taken as plain text.
                    if (logEvent.Element("encrypted") != null)
                        Boolean.TryParse(logEvent.Element("encrypted").Value, out encrypted);
                    message = string.Empty;

                    try
                    {
                        // Decryption uses a key constant from the shared cryptography library. If
                        // it throws, the raw stored text is shown instead, so the row still loads.
                        if (encrypted)
                        {
                            message = GalraNo.Core.Cryptography.NGEncrypt.DecryptAES(logEvent.Element("message").Value,
                                                                                     GalraNo.Core.Cryptography.
                                                                                         NGEncrypt.sNG_PASSWORD_KEY);
                        }
                        else
                        {
                            message = logEvent.Element("message").Value;
                        }
                    }
                    catch
                    {
                        message = logEvent.Element("message").Value;
                    }

                    // Infragistics cell max limit. Anything longer, and the cell ignores it!
                    if (message.Length < 30000)
                        newRow.logMessage = message;
                    else
                        newRow.logMessage = message.Substring(0, 30000);

                    // Events without a correlationId get an empty string, so the exports' ToString
                    // calls on this cell do not meet null.
                    if (logEvent.Element("correlationId") != null)
                    {
                        newRow.correlationId = logEvent.Element("correlationId").Value;
                    }
                    else
                    {
                        newRow.correlationId = "";
                    }
                    // The full path is what removeFilesFromGrid matches when removing a file's
                    // rows; the short name is the one displayed in column 2.
                    newRow.fileName = logFileName;
                    newRow.shortfileName = Path.GetFileName(logFileName);

                    // Each file's rows are appended as one block, which keeps them contiguous in
                    // the list.
                    logDataList.Add(newRow);
                }

                // createFileMetaDataListEntry receives the whole shared row list, not only this
                // file's rows.
                if (!refreshFiles)
                {
                    // When reloading files, the metadata entry already exists.
                    createFileMetaDataListEntry(logDataList, logFileName);
                }

                // With lastFile false, the rows wait in the list and a later call binds them all
                // at once.
                if (!lastFile)
                {
                    return;
                }


                // Setting DataSource to null first makes the grid drop its binding before it is
                // bound to the same list instance again.
                fileDataUltraGrid.DataSource = null;
                fileDataUltraGrid.DataSource = logDataList;
                // After each rebind, getColumnHeadings writes the saved captions back and hides
                // columns 2, 3 and 5 as the mode requires.
                getColumnHeadings();
                if (clientHasExcel == true) tsBtn_ExportToExcel.Enabled = true;
                tsBtn_ClearGrid.Enabled = true;
                tsBtn_AddLogToGrid.Enabled = true;
                tsBtn_Refresh.Enabled = true;
                tsBtn_RemoveFiles.Enabled = true;
                tsBtn_ExportToCSV.Enabled = true;
                tsBtn_ExportToText.Enabled = true;
                    tsBtn_SaveCustomFilter.Enabled = true;
                    tsBtn_LoadCustomFilter.Enabled = true;
                if (singleFileMode)
                {
                    tsBtn_AddLogToGrid.Enabled = false;
                    tsBtn_AddLogToGrid.Visible = false;
                    tsBtn_RemoveFiles.Enabled = false;
                    tsBtn_RemoveFiles.Visible = false;
                }

                foreach (UltraGridColumn uc in fileDataUltraGrid.DisplayLayout.Bands[0].Columns)
                {
                    uc.PerformAutoResize(PerformAutoSizeType.None);
                }

                return;
            }
            catch (Exception ex)
            {
                ErrorHandler.HandleException(ex, "One or more errors have occured while processing the data.");
                return;
            }
        }

        /// <summary>
        /// Numbers the entry with fileIndex, which then advances. The flags start false, so no
        /// pending refresh or delete carries over.
        /// </summary>
        private void createFileMetaDataListEntry(List<FileData> logDataList, string logFileName)
        {
            fileMetaData fmd = new fileMetaData(logDataList);
            fmd.fullFileName = logFileName;
            fmd.fileName = Path.GetFileName(logFileName);
            fmd.filePath = Path.GetDirectoryName(logFileName);
            fmd.fileIDX = fileIndex;
            fmd.refreshFlag = false;
            fmd.deleteFlag = false;
            fmd.checkedFlag = false;
            fileMetaDataList.Add(fmd);

            fileIndex++;
        }


        /// <summary>
        /// For each entry with deleteFlag, removes the span between the first and last rows whose
        /// full path matches. With rows 0 to 99 from A and 100 to 149 from B, removing B gives
        /// FindIndex 100 and FindLastIndex 149, so RemoveRange(100, 50). This relies on each file's
        /// rows being contiguous, and a file with no rows gives -1 and is skipped. The entries
        /// themselves stay in the list here.
        /// </summary>
        private void removeFilesFromGrid()
        {
            int idxStart = 0;
            int idxEnd = 0;

            try
            {
                foreach (fileMetaData fmd in fileMetaDataList)
                {
                    if (fmd.deleteFlag)
                    {
                        idxStart = logDataList.FindIndex(x => x.fileName == fmd.fullFileName);
                        idxEnd = logDataList.FindLastIndex(x => x.fileName == fmd.fullFileName);
                        if (idxStart > -1)
                            logDataList.RemoveRange(idxStart, idxEnd - idxStart + 1);
                    }
                    // Do not clear the metaData list unless the 'RemoveFile' dialog does it.  For edge conditions.
                }

                // Outside a refresh, the grid is rebound now and resetGrid removes the flagged
                // entries. During a refresh, the caller reloads the files first and rebinds once.
                if (!refreshFiles)
                {
                    saveGridState();
                    resetGrid();
                    restoreGridState();
                }
            }
            catch (Exception ex)
            {
                ErrorHandler.HandleException(ex, "Unable to remove files from grid");
            }
        }

        private void refreshGridFiles()
        {
        }

        /// <summary>
        /// Empties the rows and the whole open-file list, then rebinds the grid to the empty list.
        /// It also restores captions and column visibility and returns the toolbar to its empty
        /// state. The layout is not saved or restored here, so callers that keep it wrap this call
        /// in saveGridState and restoreGridState.
        /// </summary>
        private void clearGrid()
        {
            try
            {
                logDataList.Clear();

                // Rebind the grid to the cleared list.
                fileDataUltraGrid.DataSource = null;
                fileDataUltraGrid.DataSource = logDataList;

                int i = 0;
                foreach (string sCaption in colHeadingCaption)
                {
                    this.fileDataUltraGrid.DisplayLayout.Bands[0].Columns[i].Header.Caption = sCaption;
                    i++;
                }

                if (singleFileMode)
                {
                    this.fileDataUltraGrid.DisplayLayout.Bands[0].Columns[2].Hidden = true;
                }
                // Column 5 holds the full path used for matching rows to files and always stays
                // hidden.
                this.fileDataUltraGrid.DisplayLayout.Bands[0].Columns[5].Hidden = true;
                this.fileDataUltraGrid.DisplayLayout.Bands[0].Columns[3].Hidden = !showCorrelationIdCol;
                setStaticUtrgridSettings();
                resetAllButtonStates();

                fileMetaDataList.Clear();
            }
            catch (Exception ex)
            {
                ErrorHandler.HandleException(ex, "Unable to remove clear the grid");
            }
        }

        /// <summary>
        /// Used to reset the grid during file refresh.
        /// </summary>
        private void resetGrid()
        {
            fileDataUltraGrid.DataSource = null;
            fileDataUltraGrid.DataSource = logDataList;
            int i = 0;
            try
            {
                foreach (string sCaption in colHeadingCaption)
                {
                    this.fileDataUltraGrid.DisplayLayout.Bands[0].Columns[i].Header.Caption = sCaption;
                    i++;
                }

                if (singleFileMode)
                {
                    this.fileDataUltraGrid.DisplayLayout.Bands[0].Columns[2].Hidden = true;
                }
                this.fileDataUltraGrid.DisplayLayout.Bands[0].Columns[5].Hidden = true;
                this.fileDataUltraGrid.DisplayLayout.Bands[0].Columns[3].Hidden = !showCorrelationIdCol;
                this.fileDataUltraGrid.Text = "GalraNo LogViewer";
                // Remove the no-longer-needed file entries.
                for (i = 0; i < fileMetaDataList.Count(); i++)
                {
                    if (fileMetaDataList[i].deleteFlag)
                    {
                        // Stepping i back after RemoveAt makes the loop recheck the entry that
                        // moved into slot i, so two flagged entries in a row are both removed.
                        fileMetaDataList.RemoveAt(i);
                        i--;
                    }
                }
            }
            catch (Exception ex)
            {
                ErrorHandler.HandleException(ex, "Unable to reset grid");
            }
        }

        /// <summary>
        /// Save the grid state to an xml file.
        /// </summary>
        private void saveGridState()
        {
            try
            {
                if (!File.Exists(tempLogStateFile))
                {
                    FileStream fs = File.Create(tempLogStateFile);
                    this.fileDataUltraGrid.DisplayLayout.SaveAsXml(fs);
                    fs.Close();
                }
                else
                {
                    // Reset grid files.
                    File.Delete(tempLogStateFile);
                    FileStream fs = File.Create(tempLogStateFile);
                    this.fileDataUltraGrid.DisplayLayout.SaveAsXml(fs);
                    fs.Close();
                }
            }
            catch (Exception ex)
            {
                ErrorHandler.HandleException(ex, "Cannot save grid state.");
            }

        }

        /// <summary>
        /// Restore the grid state from the xml file.
        /// </summary>
        private void restoreGridState()
        {
            try
            {
                if (File.Exists(tempLogStateFile))
                {
                    FileStream fs = File.OpenRead(tempLogStateFile);
                    this.fileDataUltraGrid.DisplayLayout.LoadFromXml(fs);
                    fs.Close();
                    File.Delete(tempLogStateFile);
                }
            }
            catch (Exception ex)
            {
                ErrorHandler.HandleException(ex, "Unable to restore grid state.");
            }

        }

        /// <summary>
        /// Save the grid's user filter state.  This function is used only for the filter buttons.
        /// </summary>
        private void userSaveGridState()
        {
            try
            {
                SaveFileDialog filterDialog = saveFileDialog(fileDialogType.XML);
                filterDialog.InitialDirectory = userMyDocumentsPath;
                if (filterDialog.ShowDialog() != DialogResult.OK)
                    return;

                FileStream fs = File.Create(filterDialog.FileName);
                this.fileDataUltraGrid.DisplayLayout.Save(fs);
                fs.Close();

            }
            catch (Exception ex)
            {
                ErrorHandler.HandleException(ex, "Unable to save user grid state.");
            }

        }

        /// <summary>
        /// Load the grid's user filter state.  This function is used only for the filter buttons.
        /// </summary>
        private void userLoadGridState()
        {
            string sfFileName = string.Empty;
            DialogResult result = DialogResult.Cancel;
            try
            {
                using (OpenFileDialog ofd = new OpenFileDialog())
                {
                    ofd.Filter = "XML files (*.xml)|*.xml";
                    ofd.InitialDirectory = userMyDocumentsPath;
                    ofd.RestoreDirectory = true;
                    ofd.Title = "Select Filter file";
                    result = ofd.ShowDialog();
                    sfFileName = ofd.FileName;
                }

                if (sfFileName == "" || result != DialogResult.OK)
                    return;

                FileStream fs = File.OpenRead(sfFileName);
                this.fileDataUltraGrid.DisplayLayout.Load(sfFileName);
                fs.Close();
            }
            catch (Exception ex)
            {
                ErrorHandler.HandleException(ex, "Cannot load user grid state.");
            }

        }

        /// <summary>
        /// Save the grids default column headings.
        /// File imports from log viewer always restores original headings for some reason.
        ///    So capture them and put them back after new data is loaded.
        /// </summary>
        private void saveColumnHeadings()
        {
            try
            {
                // Save the column captions so we don't have to regenerate them.
                for (int i = 0; i < this.fileDataUltraGrid.DisplayLayout.Bands[0].Columns.BoundColumnsCount; i++)
                {
                    colHeadingCaption.Add(this.fileDataUltraGrid.DisplayLayout.Bands[0].Columns[i].Header.Caption);
                }
                headingsAreNotSet = false;
            }
            catch (Exception ex)
            {
                ErrorHandler.HandleException(ex, "Saving Column Headings failed.");
            }
        }

        /// <summary>
        /// Restore default grid headings.
        /// </summary>
        private void getColumnHeadings()
        {
            try
            {

                // Getrieve the captions.
                int i = 0;
                foreach (string sCaption in colHeadingCaption)
                {
                    this.fileDataUltraGrid.DisplayLayout.Bands[0].Columns[i].Header.Caption = sCaption;
                    i++;
                }

                if (singleFileMode)
                {
                    this.fileDataUltraGrid.DisplayLayout.Bands[0].Columns[2].Hidden = true;
                }
                this.fileDataUltraGrid.DisplayLayout.Bands[0].Columns[3].Hidden = !showCorrelationIdCol;
                this.fileDataUltraGrid.DisplayLayout.Bands[0].Columns[5].Hidden = true;
            }
            catch (Exception ex)
            {
                ErrorHandler.HandleException(ex, "Getting Column headings has failed.");
            }
        }

        #endregion functions

        #region setup

        private void fileDataUltraGrid_AfterRowFilterChanged(object sender, Infragistics.Win.UltraWinGrid.AfterRowFilterChangedEventArgs e)
        {
            try
            {
                // Any filter condition on a column turns its header pale green. OS theming is
                // switched off for the whole grid the first time a filter is applied and is not
                // switched back on here.
                if (e.NewColumnFilter.FilterConditions.Count > 0)
                {
                    //  tell the header to use look a little different to highlight that there is a filter
                    //  to clear that appearance, the user can click the x button that appears on the corresponding header
                    //  or, they can open the filter drop down by clicking on the header and select 'All' filter.
                    //  my experiences were that this method doesn't get called in those cases...
                    this.fileDataUltraGrid.UseOsThemes = Infragistics.Win.DefaultableBoolean.False;
                    e.Column.Header.Appearance = appFilter;
                }
                else
                {
                    e.Column.Header.Appearance = appNormal;
                }

            }
            catch (Exception ex)
            {
                ErrorHandler.HandleException(ex, "Failure in AfterRowFilterChanged method.");
            }
        }

        /// <summary>
        /// Attaches the filter-highlight handler when the grid initializes its layout.
        /// </summary>
        private void fileDataUltraGrid_InitializeLayout(object sender, InitializeLayoutEventArgs e)
        {
            this.fileDataUltraGrid.AfterRowFilterChanged += new AfterRowFilterChangedEventHandler(fileDataUltraGrid_AfterRowFilterChanged);
        }
        #endregion setup

        #region export
        /// <summary>
        /// Double-clicking a message cell opens the whole text in a CellData dialog, since cells
        /// trim long text with an ellipsis. The check accepts either "Message" or "logMessage" as
        /// the column key.
        /// </summary>
        private void fileDataUltraGrid_DoubleClickCell(object sender, DoubleClickCellEventArgs e)
        {
            if (e.Cell.Column.Key == "Message" || e.Cell.Column.Key == "logMessage")
            {
                CellData CellDataForm = new CellData(e.Cell.Text);
                CellDataForm.Text = "Message Text";
                CellDataForm.ShowDialog();
            }
        }

        private enum fileDialogType
        {
            TXT,
            CSV,
            XLS,
            XLSX,
            XML
        }

        /// <summary>
        /// Builds a save dialog for the given export type without showing it. The default name is
        /// the host name, then "Log_", then a 17-digit timestamp from year to milliseconds; host
        /// "Svc" gives "SvcLog_" followed by the digits. The XML type swaps in its own title and
        /// file name. If anything throws, a blank dialog is returned so callers can still call
        /// ShowDialog.
        /// </summary>
        private SaveFileDialog saveFileDialog(fileDialogType saveFileType)
        {
            string format = "";
            string title = "";
            string fileName = "";

            try
            {
                title = String.Format("Save {0} Log to Excel File",
                    string.IsNullOrEmpty(Ulv_HostApp) ? "Rosetta" : Ulv_HostApp);
                fileName = String.Format("{0}Log_{1}",
                    string.IsNullOrEmpty(Ulv_HostApp) ? "Rosetta" : Ulv_HostApp,
                    DateTime.Now.ToString("yyyyMMddHHmmssfff"));

                switch (saveFileType)
                {
                    case fileDialogType.CSV:
                        {
                            format = "csv files (*.csv)|*.csv";
                            break;
                        }
                    case fileDialogType.TXT:
                        {
                            format = "Text files (*.txt)|*.txt";
                            break;
                        }
                    case fileDialogType.XLS:
                        {
                            format = "Excel 97-2003 WorkBook|*.xls";
                            break;
                        }
                    case fileDialogType.XLSX:
                        {
                            format = "Excel 97-2013 WorkBook|*.xlsx|Excel WorkBook|*.xlsx|All Excel Files|*.xlsx";
                            break;
                        }
                    case fileDialogType.XML:
                        {
                            format = "XML files (*.xml)|*.xml";
                            title = "Save User Created Grid Filter";
                            fileName = "UltraLogFilter.XML";
                            break;
                        }
                    default:
                        {
                            break;
                        }
                }

                SaveFileDialog saveFileDialog = new SaveFileDialog()
                {
                    Filter = format,
                    FilterIndex = 3,
                    InitialDirectory = this.ArchiveFolderName,
                    RestoreDirectory = true,
                    Title = title,
                    FileName = fileName
                };
                return saveFileDialog;
            }
            catch (Exception ex)
            {
                string caption = "Unable to save file " + ex;
                ErrorHandler.HandleException(ex, caption);

                SaveFileDialog saveFileDialog = new SaveFileDialog()
                {
                    Filter = "" ,
                    FilterIndex = 3,
                    RestoreDirectory = true,
                    Title = "",
                    FileName = ""
                };
                return saveFileDialog;
            }
        }

        /// <summary>
        /// Convert the UltraGrid to an Excel spreadsheet.
        /// </summary>
        private void convert_to_Excel()
        {
            // Reads the registry again before each export. A version of 0 disables the button, and
            // a version below 12 exports synchronously through the XLS dialog. Any higher version
            // runs SaveToExcelThread on a background STA thread while a status form shows
            // progress, so this method returns before the file is written. For example, version 16
            // takes the threaded path, and a 250,000-row grid gives a progress chunk of 2,500
            // rows.
            try
            {
                if (checkExcelVersion() == 0)
                {
                    tsBtn_ExportToExcel.Enabled = false;
                    return;
                }

                if (checkExcelVersion() < 12)
                {
                    SaveFileDialog saveFileXls = saveFileDialog(fileDialogType.XLS);
                    if (saveFileXls.ShowDialog() != DialogResult.OK)
                        return;
                    ultraGridExcelExporter1.Export(fileDataUltraGrid, saveFileXls.FileName, Infragistics.Documents.Excel.WorkbookFormat.Excel2007);
                    return;
                }


                // Create the save dialog.
                SaveFileDialog saveFileExcel = saveFileDialog(fileDialogType.XLSX);
                if (saveFileExcel.ShowDialog() != DialogResult.OK)
                    return;

                // Subscribes the row handler that drives the progress bar and trims long messages.
                // ContinueInNewWorksheet lets the exporter move on to a new sheet when one fills.
                this.ultraGridExcelExporter1.RowExporting += ultraGridExcelExporter1_RowExporting;
                this.ultraGridExcelExporter1.FileLimitBehaviour = FileLimitBehaviour.ContinueInNewWorksheet;
                this.progressChunkValue = fileDataUltraGrid.Rows.Count / 100;
                this.statusForm = new StatusForm("Please wait, exporting to Excel...", true);
                this.statusForm.StartPosition = FormStartPosition.CenterScreen;
                this.statusForm.ProgressBar.Style = System.Windows.Forms.ProgressBarStyle.Continuous;
                this.statusForm.ProgressBar.Step = 1;
                this.statusForm.CancelButton.Visible = false; 
                this.statusForm.Show(this);
                // As a background thread it does not keep the process alive after the main window
                // closes; it writes to the file name chosen above.
                this.exportToExcelThread = new Thread (() => SaveToExcelThread(saveFileExcel.FileName));
                this.exportToExcelThread.IsBackground = true; 
                this.exportToExcelThread.SetApartmentState(ApartmentState.STA);
                this.exportToExcelThread.Start();
                return;
            }
            catch (Exception ex)
            {
                string caption = "Excel Export Error";
                string message = "";

                if (statusForm != null)
                    statusForm.Close();
                MessageBoxButtons buttons;
                if (ex.Message.Equals("String values assigned to a cell cannot have a length greater than 32767."))
                {
                    message = "Unable to export logfile to Excel: " + ex.Message + "\rClick Yes to try and export to CSV, or No to quit export function.";
                    buttons = MessageBoxButtons.YesNo;

                }
                else
                {
                    message = "Unable to export logfile to Excel: " + ex.Message;
                    buttons = MessageBoxButtons.OK;
                }
                ErrorHandler.HandleException(ex, message);
                DialogResult result = MessageBox.Show(this, message, caption, buttons, MessageBoxIcon.Question,
                    MessageBoxDefaultButton.Button1);

                if (result == DialogResult.Yes)
                {
                    convertUG_To_CSV();
                }
            }
        }

        /// <summary>
        /// Runs on the export thread. A grid of up to maxRowCount rows goes straight to one
        /// worksheet. A larger grid is copied into temporary grids of at most maxRowCount rows
        /// each, which are added to the control and exported one per worksheet. The finally block
        /// closes the status form and removes the temporary grids on the UI thread through Invoke.
        /// </summary>
        private void SaveToExcelThread(string fileName)
        {
            Workbook workbook = null;

            try
            {
                if (fileDataUltraGrid.Rows.Count <= this.maxRowCount)
                {
                    workbook = new Workbook(WorkbookFormat.Excel2007);
                    FileInfo fileInfo = new FileInfo(fileName);
                    // The sheet is named after the chosen file name up to its first dot, so
                    // "audit.log.xlsx" gives "audit"; a name without a dot is used whole.
                    Worksheet dataSheet = workbook.Worksheets.Add(
                            fileInfo.Name.Substring(0, fileInfo.Name.IndexOf(".") < 0 ? fileInfo.Name.Length : fileInfo.Name.IndexOf(".")));

                    ultraGridExcelExporter1.Export(fileDataUltraGrid, dataSheet);
                    workbook.Save(fileName);
                    return;
                }

                // One grid per full block plus one more. For example, 2,500,000 rows give
                // 2,500,000 / 1,048,576 = 2, plus 1, so 3 grids holding 1,048,576, 1,048,576 and
                // 402,848 rows. When the count is an exact multiple of maxRowCount, the last grid
                // gets no rows.
                int iGridCount = fileDataUltraGrid.Rows.Count / maxRowCount + 1;
                UltraGrid[] grids = new UltraGrid[iGridCount];
                List<FileData> origDataSource = new List<FileData>();

                // Doing this as a layered control on top of original ultragrid just hides the grid!  Not sure why...
                // So saving settings and data from the original grid and moving it off-screen for the time being.
                this.Invoke(new Action(() => { origDataSource = fileDataUltraGrid.DataSource as List<FileData>; }));
                Action add = null;
                for (int i = 0; i < iGridCount; i++)
                {
                    // Grid names become sheet names. With 3 grids they are "First 1048576 Rows",
                    // "Next 1048576 Rows" and "Last Group of 402848 Rows". The i == 1 test comes
                    // before the last-grid test, so with exactly 2 grids the second is "Next"
                    // followed by the remainder count.
                    grids[i] = new UltraGrid()
                    {
                        Name = string.Format("{0} {1} Rows", i == 0 ? "First" : i == 1 ? "Next" : i == iGridCount - 1
                            ? "Last Group of" : "Next Group " + (i - 1) + " of", 
                            i == iGridCount - 1 ? fileDataUltraGrid.Rows.Count % maxRowCount : maxRowCount)
                    };

                    // Grid i binds to its own slice, rows i*maxRowCount through
                    // (i+1)*maxRowCount-1 of the original list.
                    grids[i].SetDataBinding(
                        origDataSource.Skip(maxRowCount * i).Take(maxRowCount).ToList(), fileDataUltraGrid.DataMember);
                    // Layout and presets are copied so each temporary grid exports with the same
                    // columns, formatting and settings as the visible one.
                    grids[i].DisplayLayout.CopyFrom(fileDataUltraGrid.DisplayLayout);
                    PresetSerializer presets = PresetSerializer.FromObject(fileDataUltraGrid, PresetType.All);
                    presets.Apply(grids[i]);
                    // Placed to the right of the visible grid, at the same size.
                    grids[i].SetBounds(fileDataUltraGrid.Right, fileDataUltraGrid.Top, fileDataUltraGrid.Width, fileDataUltraGrid.Height);

                    grids[i].DataBind();
                    // The finally block finds the temporary grids by this tag to remove them.
                    grids[i].Tag = "Remove Me";

                    // The action is created once and captures the loop variable i. Invoke runs it
                    // synchronously, so each call adds the grid of the current pass.
                    if (add == null)
                        add = new Action(() => 
                        { 
                            this.Controls.Add(grids[i]); 
                        });
                    this.Invoke(add);

                    // Captions are set by index on each temporary grid; column 5 is hidden and
                    // column 0 gets the date format.
                    grids[i].DisplayLayout.Bands[0].Columns[0].Header.Caption = "Date Time";
                    grids[i].DisplayLayout.Bands[0].Columns[1].Header.Caption = "Level";
                    grids[i].DisplayLayout.Bands[0].Columns[2].Header.Caption = "File Name";
                    grids[i].DisplayLayout.Bands[0].Columns[3].Header.Caption = "Message";
                    grids[i].DisplayLayout.Bands[0].Columns[4].Header.Caption = "Correlation ID";
                    grids[i].DisplayLayout.Bands[0].Columns[5].Hidden = true;
                    grids[i].DisplayLayout.Bands[0].Columns[0].Format = "yyyy-MM-dd HH:mm:ss.fff";
                }


                // Each temporary grid goes to its own worksheet named after the grid, and the
                // whole workbook is saved once at the end.
                workbook = new Workbook(WorkbookFormat.Excel2007);
                for (int i = 0; i < iGridCount; i++)
                {
                    Worksheet dataSheet = workbook.Worksheets.Add(grids[i].Name);
                    ultraGridExcelExporter1.Export(grids[i], dataSheet);
                }
                workbook.Save(fileName);
            }
            catch (Exception ex)
            {
                // On failure the user may choose a CSV export. Otherwise the thread unhooks the
                // row handler and releases the workbook with a forced full collection that also
                // compacts the large object heap. It then aborts itself, catches the resulting
                // ThreadAbortException and cancels the abort with ResetAbort, after which the
                // finally block runs.
                string caption = "Excel Export Error";

                statusForm.Close();
                MessageBoxButtons buttons;
                string message = "";
                if (ex.Message.Equals("String values assigned to a cell cannot have a length greater than 32767."))
                {
                    message = "Unable to export logfile to Excel: " + ex.Message + "\rClick Yes to try and export to CSV, or No to quit export function.";
                    buttons = MessageBoxButtons.YesNo;

                }
                else
                {
                    message = "Unable to export logfile to Excel: " + ex.Message;
                    buttons = MessageBoxButtons.OK;
                }
                ErrorHandler.HandleException(ex, message);
                DialogResult result = MessageBox.Show(this, message, caption, buttons, MessageBoxIcon.Question,
                    MessageBoxDefaultButton.Button1);

                if (result == DialogResult.Yes)
                {
                    convertUG_To_CSV();
                    return;
                }

                try
                {
                    if (exportToExcelThread.IsAlive)
                    {
                        this.ultraGridExcelExporter1.RowExporting -= ultraGridExcelExporter1_RowExporting;
                        if (workbook != null)
                        {
                            workbook = null;
                            System.Runtime.GCSettings.LargeObjectHeapCompactionMode = System.Runtime.GCLargeObjectHeapCompactionMode.CompactOnce;
                            GC.Collect(2, GCCollectionMode.Forced, true);
                            GC.WaitForPendingFinalizers();
                        }
                        exportToExcelThread.Abort();
                    }
                }
                catch (ThreadAbortException)
                {
                    Thread.ResetAbort();
                }
            }
            finally
            {
                // Close status form even if aborted or failed!
                Action doThis = new Action(() => { statusForm.Close(); });
                this.Invoke(doThis);

                // Walking from the end keeps the remaining indexes valid as the temporary grids
                // are taken out.
                Action doThat = new Action(() =>
                {
                    for (int i = this.Controls.Count - 1; i >= 0; i--)
                    {
                        object o = this.Controls[i].Tag;
                        if ((o != null) && (o.ToString() == "Remove Me"))
                        {
                            this.Controls.RemoveAt(i);
                        }
                    }
                });
                this.Invoke(doThat);
            }
        }

        /// <summary>
        /// Steps the progress bar when the row number across sheets, divided by progressChunkValue,
        /// passes the bar's current value. With a chunk of 2,500, row 7,600 on the first sheet
        /// gives 3, so a bar at 2 steps to 3. On the second sheet the row number is offset by
        /// maxRowCount.
        /// </summary>
        private void ultraGridExcelExporter1_RowExporting(object sender, RowExportingEventArgs e)
        {
            // Update the status bar every now and then to let the user know that it activly updating.
            if (progressChunkValue > 0 &&
                (e.CurrentRowIndex + e.CurrentWorksheet.Index * maxRowCount) / progressChunkValue > this.statusForm.ProgressBar.Value)
            {
                    Action perform = new Action(() => { this.statusForm.ProgressBar.PerformStep(); });
                    this.Invoke(perform);
            }

            // Rows without a message export normally.
            if (e.GridRow.Cells["logMessage"].Value == null)
                return;

            string value;
            // Value can't be more than 32767 chr or we can't export with excel tool!
            value = e.GridRow.Cells["logMessage"].Value.ToString();
            // A message longer than 32,767 characters, the longest string a worksheet cell
            // accepts, is written by hand. The date, level, short file name and the first 32,767
            // characters go into the first four cells, the row index advances, and Cancel stops
            // the exporter from writing the row itself.
            if (value.Length > 32767)
            {
                e.CurrentWorksheet.Rows[e.CurrentRowIndex].Cells[0].Value = e.GridRow.Cells["strDateTime"].Value.ToString();
                e.CurrentWorksheet.Rows[e.CurrentRowIndex].Cells[1].Value = e.GridRow.Cells["logInfoLevel"].Value.ToString();
                e.CurrentWorksheet.Rows[e.CurrentRowIndex].Cells[2].Value = e.GridRow.Cells["shortfileName"].Value.ToString();
                e.CurrentWorksheet.Rows[e.CurrentRowIndex].Cells[3].Value = value.Substring(0, 32767);
                e.CurrentRowIndex++;
                e.Cancel = true;
            }
        }

        /// <summary>
        /// Convert the UltraGrid to a CSV file.
        /// </summary>
        private void convertUG_To_CSV()
        {
            Int32 columns = this.fileDataUltraGrid.DisplayLayout.Bands[0].Columns.Count;
            Int32 rows = this.fileDataUltraGrid.Rows.Count();

            string stringHeaders = "Date\\Time,Level,File Name,Message";
            string rowOfData = "";
            String cellText = "";
            try
            {
                //configure the rowHeader
                if (singleFileMode)
                {
                    if (showCorrelationIdCol)
                    {
                        stringHeaders = "Date\\Time,Level,Correlation ID,Message";
                    }
                    else
                    {
                        stringHeaders = "Date\\Time,Level,Message";
                    }

                }
                else
                {
                    if (showCorrelationIdCol)
                    {
                        stringHeaders = "Date\\Time,Level,File Name,Correlation ID,Message";
                    }
                }

                SaveFileDialog csvDialog = saveFileDialog(fileDialogType.CSV);

                if (csvDialog.ShowDialog() != DialogResult.OK)
                    return;


                System.IO.StreamWriter myFile = new System.IO.StreamWriter(csvDialog.FileName);
                myFile.WriteLine(stringHeaders);

                //Writing rows
                for (int rowNum = 0; rowNum < rows; rowNum++)
                {
                    // HiddenResolved is true for rows hidden by a filter, so those rows are
                    // skipped.
                    if (!this.fileDataUltraGrid.Rows[rowNum].HiddenResolved)
                    {
                        for (Int32 colNum = 0; colNum < columns; colNum++)
                        {
                            if (!this.fileDataUltraGrid.DisplayLayout.Bands[0].Columns[colNum].HiddenResolved)
                            {
                                //Adding rows together in this loop
                                cellText = fileDataUltraGrid.Rows[rowNum].Cells[colNum].Value.ToString();
                                // Control characters, including line breaks inside messages, are
                                // removed so each record stays on one line.
                                cellText = new string(cellText.Where(c => !char.IsControl(c)).ToArray());

                                // Only values containing a comma are quoted, with inner quotes
                                // doubled: say "hi", ok becomes "say ""hi"", ok". A value with
                                // quotes but no comma is written as it is.
                                if (cellText.Contains(','))
                                {
                                    cellText = "\"" + cellText.Replace("\"", "\"\"") + "\"";
                                }
                                //add a space to differentiate from a comma, wiggity!
                                if (colNum == 0) { cellText = " " + cellText; }
                                // Each visible cell is followed by a comma, and the trailing comma
                                // is trimmed before the row is written.
                                rowOfData = rowOfData + cellText + ",";
                                cellText = "";
                            }
                        }
                        myFile.WriteLine(rowOfData.TrimEnd(','));
                    }
                    rowOfData = "";
                }
                myFile.Close();
            }
            catch (Exception ex)
            {
                string caption = "Unable to convert to CSV file";
                ErrorHandler.HandleException(ex, caption);
            }
        }

        /// <summary>
        /// Convert the UltraGrid to a Text file.
        /// </summary>
        private void convertUG_To_Text()
        {
            Int32 rows = this.fileDataUltraGrid.Rows.Count();

            string rowHeader = "";
            string stringHDateTime = "Date\\Time";
            string stringHLevel = "Level";
            string stringHFileName = "File Name";
            string stringHMessage = "Message";
            string stringCorrelationId = "Correlation ID";

            try
            {
                SaveFileDialog textDialog = saveFileDialog(fileDialogType.TXT);
                if (textDialog.ShowDialog() != DialogResult.OK)
                    return;
                System.IO.StreamWriter myFile = new System.IO.StreamWriter(textDialog.FileName);

                //Writing headers
                rowHeader = string.Format("     {0,-30}{1,-30}{2,-40}{3,-50}",
                                 stringHDateTime, stringHLevel, stringHFileName, stringHMessage);
                //configure the rowHeader
                if (singleFileMode)
                {
                    if (showCorrelationIdCol)
                    {
                        rowHeader = string.Format("     {0,-30}{1,-36}{2,-30}{3,-50}",
                            stringHDateTime, stringCorrelationId, stringHLevel, stringHMessage);
                    }
                    else
                    {
                        rowHeader = string.Format("     {0,-30}{1,-30}{2,-40}",
                            stringHDateTime, stringHLevel, stringHMessage);
                    }

                }
                else
                {
                    if (showCorrelationIdCol)
                    {
                        rowHeader = string.Format("     {0,-30}{1,-36}{2,-30}{3,-40}{4,-50}",
                            stringHDateTime, stringCorrelationId, stringHLevel, stringHFileName, stringHMessage);
                    }
                }
                myFile.WriteLine(rowHeader);

                //Writing rows    
                string rowOfData = "";
                for (int rowNum = 0; rowNum < rows; rowNum++)
                {
                    if (!this.fileDataUltraGrid.Rows[rowNum].HiddenResolved)
                    {
                        // The header label variables are reused to hold this row's values once the
                        // header has been written.
                        stringHDateTime = fileDataUltraGrid.Rows[rowNum].Cells[0].Value.ToString();
                        stringHLevel = fileDataUltraGrid.Rows[rowNum].Cells[1].Value.ToString();
                        stringHFileName = fileDataUltraGrid.Rows[rowNum].Cells[2].Value.ToString();
                        stringCorrelationId = new string(fileDataUltraGrid.Rows[rowNum].Cells[3].Value.ToString().Where(c => !char.IsControl(c)).ToArray());
                        stringHMessage = new string(fileDataUltraGrid.Rows[rowNum].Cells[4].Value.ToString().Where(c => !char.IsControl(c)).ToArray());
                        rowOfData = string.Format("{0,-25} {1,-25} {2,-40} {3,-50}",
                        stringHDateTime, stringHLevel, stringHFileName, stringHMessage);
                        if (singleFileMode)
                        {
                            if (showCorrelationIdCol)
                            {
                                rowOfData = string.Format("{0,-25} {1,-36} {2,-25} {3,-50}",
                                stringHDateTime, stringCorrelationId, stringHLevel, stringHMessage);
                            }
                            else
                            {
                                rowOfData = string.Format("{0,-25} {1,-25} {2,-40}",
                                stringHDateTime, stringHLevel, stringHMessage);
                            }

                        }
                        else
                        {
                            if (showCorrelationIdCol)
                            {
                                rowOfData = string.Format("{0,-25} {1,-36} {2,-25} {3,-40} {4,-50}",
                                    stringHDateTime, stringCorrelationId, stringHLevel, stringHFileName, stringHMessage);
                            }
                        }
                        myFile.WriteLine(rowOfData);
                    }
                    rowOfData = "";
                }
                myFile.Close();
            }
            catch (Exception ex)
            {
                string caption = "Unable to convert to Text file";
                ErrorHandler.HandleException(ex, caption);
            }
        }

        /// <summary>
        /// Test Button
        /// </summary>
        private void btn_Test1_Click(object sender, EventArgs e)
        {
            saveGridState();
        }

        /// <summary>
        /// Test Button
        /// </summary>
        private void btn_Test2_Click(object sender, EventArgs e)
        {
            restoreGridState();
        }
        #endregion export


        /// <summary>
        /// Disposes the components container, which holds the binding source, the Excel exporter
        /// and the tooltip created in InitializeComponent.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        private System.ComponentModel.IContainer components;
        private Infragistics.Win.UltraWinGrid.UltraGrid fileDataUltraGrid;
        /// <summary>
        /// Supplies the FileData schema to the grid at startup; fillGrid later sets the grid's
        /// DataSource to the row list directly.
        /// </summary>
        private System.Windows.Forms.BindingSource fileDataBindingSource;
        private Infragistics.Win.UltraWinGrid.ExcelExport.UltraGridExcelExporter ultraGridExcelExporter1;
        private Infragistics.Win.Misc.UltraPanel NGLogViewerBase_Fill_Panel;
        private System.Windows.Forms.ToolTip toolTip1;
        private System.Windows.Forms.ToolStrip toolStrip1;
        private System.Windows.Forms.ToolStripButton tsBtn_Refresh;
        private System.Windows.Forms.ToolStripButton tsBtn_RemoveFiles;
        private System.Windows.Forms.ToolStripButton tsBtn_ExportToExcel;
        private System.Windows.Forms.ToolStripSeparator toolStripSeparator1;
        private System.Windows.Forms.ToolStripButton tsBtn_LoadNewLog;
        private System.Windows.Forms.ToolStripSeparator toolStripSeparator2;
        private System.Windows.Forms.ToolStripButton tsBtn_AddLogToGrid;
        private System.Windows.Forms.ToolStripButton tsBtn_ExportToText;
        private System.Windows.Forms.ToolStripButton tsBtn_ExportToCSV;
        private System.Windows.Forms.ToolStripButton tsBtn_ClearGrid;
        private System.Windows.Forms.ToolStripSeparator toolStripSeparator3;
        private System.Windows.Forms.ToolStripButton tsBtn_SaveCustomFilter;
        private System.Windows.Forms.ToolStripButton tsBtn_LoadCustomFilter;

        /// <summary>
        /// Builds the "FileData" band with its six columns in the order that every numeric index in
        /// this class relies on. It also sets the grid-wide filtering, copy and read-only options
        /// and wires the grid and toolbar events. Toolbar images come from a ToolbarImages resource
        /// object.
        /// </summary>
        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            Infragistics.Win.UltraWinGrid.UltraGridBand ultraGridBand1 = new Infragistics.Win.UltraWinGrid.UltraGridBand("FileData", -1);
            Infragistics.Win.UltraWinGrid.UltraGridColumn ultraGridColumn1 = new Infragistics.Win.UltraWinGrid.UltraGridColumn("strDateTime");
            Infragistics.Win.UltraWinGrid.UltraGridColumn ultraGridColumn7 = new Infragistics.Win.UltraWinGrid.UltraGridColumn("logInfoLevel");
            Infragistics.Win.UltraWinGrid.UltraGridColumn ultraGridColumn8 = new Infragistics.Win.UltraWinGrid.UltraGridColumn("shortfileName", -1, null, 0, Infragistics.Win.UltraWinGrid.SortIndicator.Ascending, false);
            Infragistics.Win.UltraWinGrid.UltraGridColumn ultraGridColumn9 = new Infragistics.Win.UltraWinGrid.UltraGridColumn("logMessage");
            Infragistics.Win.UltraWinGrid.UltraGridColumn ultraGridColumn5 = new Infragistics.Win.UltraWinGrid.UltraGridColumn("fileName");
            Infragistics.Win.UltraWinGrid.UltraGridColumn ultraGridColumn11 = new Infragistics.Win.UltraWinGrid.UltraGridColumn("correlationId");
            Infragistics.Win.Appearance appearance1 = new Infragistics.Win.Appearance();
            ToolbarImages resources = new ToolbarImages();
            this.fileDataUltraGrid = new Infragistics.Win.UltraWinGrid.UltraGrid();
            this.fileDataBindingSource = new System.Windows.Forms.BindingSource(this.components);
            this.ultraGridExcelExporter1 = new Infragistics.Win.UltraWinGrid.ExcelExport.UltraGridExcelExporter(this.components);
            this.NGLogViewerBase_Fill_Panel = new Infragistics.Win.Misc.UltraPanel();
            this.toolStrip1 = new System.Windows.Forms.ToolStrip();
            this.tsBtn_LoadNewLog = new System.Windows.Forms.ToolStripButton();
            this.tsBtn_AddLogToGrid = new System.Windows.Forms.ToolStripButton();
            this.toolStripSeparator1 = new System.Windows.Forms.ToolStripSeparator();
            this.tsBtn_Refresh = new System.Windows.Forms.ToolStripButton();
            this.tsBtn_RemoveFiles = new System.Windows.Forms.ToolStripButton();
            this.tsBtn_ClearGrid = new System.Windows.Forms.ToolStripButton();
            this.toolStripSeparator2 = new System.Windows.Forms.ToolStripSeparator();
            this.tsBtn_ExportToExcel = new System.Windows.Forms.ToolStripButton();
            this.tsBtn_ExportToText = new System.Windows.Forms.ToolStripButton();
            this.tsBtn_ExportToCSV = new System.Windows.Forms.ToolStripButton();
            this.toolStripSeparator3 = new System.Windows.Forms.ToolStripSeparator();
            this.tsBtn_SaveCustomFilter = new System.Windows.Forms.ToolStripButton();
            this.tsBtn_LoadCustomFilter = new System.Windows.Forms.ToolStripButton();
            this.toolTip1 = new System.Windows.Forms.ToolTip(this.components);
            ((System.ComponentModel.ISupportInitialize)(this.fileDataUltraGrid)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.fileDataBindingSource)).BeginInit();
            this.NGLogViewerBase_Fill_Panel.ClientArea.SuspendLayout();
            this.NGLogViewerBase_Fill_Panel.SuspendLayout();
            this.toolStrip1.SuspendLayout();
            this.SuspendLayout();
            // 
            // fileDataUltraGrid
            // 
            this.fileDataUltraGrid.AllowDrop = true;
            this.fileDataUltraGrid.Anchor = System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left | System.Windows.Forms.AnchorStyles.Right;
            this.fileDataUltraGrid.DataSource = this.fileDataBindingSource;
            this.fileDataUltraGrid.DisplayLayout.AutoFitStyle = Infragistics.Win.UltraWinGrid.AutoFitStyle.ResizeAllColumns;
            ultraGridColumn1.AutoSizeMode = Infragistics.Win.UltraWinGrid.ColumnAutoSizeMode.None;
            ultraGridColumn1.CellActivation = Infragistics.Win.UltraWinGrid.Activation.ActivateOnly;
            ultraGridColumn1.Format = "yyyy-MM-dd HH:mm:ss.fff";
            ultraGridColumn1.Header.Caption = "Date Time";
            ultraGridColumn1.Header.VisiblePosition = 0;
            ultraGridColumn1.Width = 189;
            ultraGridColumn7.CellActivation = Infragistics.Win.UltraWinGrid.Activation.ActivateOnly;
            ultraGridColumn7.FilterComparisonType = Infragistics.Win.UltraWinGrid.FilterComparisonType.CaseSensitive;
            ultraGridColumn7.FilterOperandStyle = Infragistics.Win.UltraWinGrid.FilterOperandStyle.DropDownList;
            ultraGridColumn7.FilterOperatorDefaultValue = Infragistics.Win.UltraWinGrid.FilterOperatorDefaultValue.Equals;
            ultraGridColumn7.FilterOperatorDropDownItems = Infragistics.Win.UltraWinGrid.FilterOperatorDropDownItems.Equals;
            ultraGridColumn7.Header.Caption = "Level";
            ultraGridColumn7.Header.VisiblePosition = 1;
            ultraGridColumn7.SortComparisonType = Infragistics.Win.UltraWinGrid.SortComparisonType.CaseSensitive;
            ultraGridColumn7.Width = 112;
            ultraGridColumn8.Header.Caption = "File Name";
            ultraGridColumn8.Header.VisiblePosition = 2;
            ultraGridColumn9.CellActivation = Infragistics.Win.UltraWinGrid.Activation.ActivateOnly;
            ultraGridColumn9.Header.Caption = "Message";
            ultraGridColumn9.Header.VisiblePosition = 4;
            ultraGridColumn9.Width = 400;
            ultraGridColumn5.Header.VisiblePosition = 5;
            ultraGridColumn5.Hidden = true;
            ultraGridColumn11.Header.VisiblePosition = 3;
            ultraGridColumn11.Hidden = true;
            ultraGridColumn11.MaxWidth = 180;
            ultraGridColumn11.Header.Caption = "Correlation ID";
            ultraGridBand1.Columns.AddRange(new object[] {
            ultraGridColumn1,
            ultraGridColumn7,
            ultraGridColumn8,
            ultraGridColumn11,
            ultraGridColumn9,
            ultraGridColumn5});
            this.fileDataUltraGrid.DisplayLayout.BandsSerializer.Add(ultraGridBand1);
            this.fileDataUltraGrid.DisplayLayout.Override.AllowMultiCellOperations = Infragistics.Win.UltraWinGrid.AllowMultiCellOperation.Copy;
            this.fileDataUltraGrid.DisplayLayout.Override.AllowRowFiltering = Infragistics.Win.DefaultableBoolean.True;
            this.fileDataUltraGrid.DisplayLayout.Override.AllowUpdate = Infragistics.Win.DefaultableBoolean.False;
            this.fileDataUltraGrid.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.RowSelect;
            this.fileDataUltraGrid.DisplayLayout.Override.FilterClearButtonLocation = Infragistics.Win.UltraWinGrid.FilterClearButtonLocation.RowAndCell;
            this.fileDataUltraGrid.DisplayLayout.Override.FilterOperandStyle = Infragistics.Win.UltraWinGrid.FilterOperandStyle.DropDownList;
            this.fileDataUltraGrid.DisplayLayout.Override.FilterOperatorDefaultValue = Infragistics.Win.UltraWinGrid.FilterOperatorDefaultValue.Contains;
            appearance1.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal;
            this.fileDataUltraGrid.DisplayLayout.Override.RowAlternateAppearance = appearance1;
            this.fileDataUltraGrid.Font = new System.Drawing.Font("Century Gothic", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.fileDataUltraGrid.Location = new System.Drawing.Point(27, 0);
            this.fileDataUltraGrid.Name = "fileDataUltraGrid";
            this.fileDataUltraGrid.Size = new System.Drawing.Size(854, 348);
            this.fileDataUltraGrid.TabIndex = 9;
            this.fileDataUltraGrid.Text = "GalraNo Logviewer";
            this.fileDataUltraGrid.InitializeLayout += new Infragistics.Win.UltraWinGrid.InitializeLayoutEventHandler(this.fileDataUltraGrid_InitializeLayout);
            this.fileDataUltraGrid.DragDrop += new System.Windows.Forms.DragEventHandler(this.fileDataUltraGrid_DragDrop);
            this.fileDataUltraGrid.DragEnter += new System.Windows.Forms.DragEventHandler(this.fileDataUltraGrid_DragEnter);
            this.fileDataUltraGrid.MouseUp += new System.Windows.Forms.MouseEventHandler(this.fileDataUltraGrid_MouseUp);
            // 
            // fileDataBindingSource
            // 
            this.fileDataBindingSource.DataSource = typeof(GalraNo.iFX.Utilities.LogViewer.NGLogViewer.FileData);
            // 
            // NGLogViewerBase_Fill_Panel
            // 
            // 
            // NGLogViewerBase_Fill_Panel.ClientArea
            // 
            this.NGLogViewerBase_Fill_Panel.ClientArea.Controls.Add(this.toolStrip1);
            this.NGLogViewerBase_Fill_Panel.ClientArea.Controls.Add(this.fileDataUltraGrid);
            this.NGLogViewerBase_Fill_Panel.Cursor = System.Windows.Forms.Cursors.Default;
            this.NGLogViewerBase_Fill_Panel.Dock = System.Windows.Forms.DockStyle.Fill;
            this.NGLogViewerBase_Fill_Panel.Location = new System.Drawing.Point(0, 0);
            this.NGLogViewerBase_Fill_Panel.MinimumSize = new System.Drawing.Size(884, 350);
            this.NGLogViewerBase_Fill_Panel.Name = "NGLogViewerBase_Fill_Panel";
            this.NGLogViewerBase_Fill_Panel.Size = new System.Drawing.Size(884, 379);
            this.NGLogViewerBase_Fill_Panel.TabIndex = 0;
            this.toolTip1.SetToolTip(this.NGLogViewerBase_Fill_Panel, "Refresh Current File(s)");
            // 
            // toolStrip1
            // 
            this.toolStrip1.Dock = System.Windows.Forms.DockStyle.Left;
            this.toolStrip1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden;
            this.toolStrip1.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.tsBtn_LoadNewLog,
            this.tsBtn_AddLogToGrid,
            this.toolStripSeparator1,
            this.tsBtn_Refresh,
            this.tsBtn_RemoveFiles,
            this.tsBtn_ClearGrid,
            this.toolStripSeparator2,
            this.tsBtn_ExportToExcel,
            this.tsBtn_ExportToText,
            this.tsBtn_ExportToCSV,
            this.toolStripSeparator3,
            this.tsBtn_SaveCustomFilter,
            this.tsBtn_LoadCustomFilter});
            this.toolStrip1.Location = new System.Drawing.Point(0, 0);
            this.toolStrip1.Name = "toolStrip1";
            this.toolStrip1.Size = new System.Drawing.Size(24, 379);
            this.toolStrip1.TabIndex = 24;
            this.toolStrip1.Text = "toolStrip1";
            // 
            // tsBtn_LoadNewLog
            // 
            this.tsBtn_LoadNewLog.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image;
            this.tsBtn_LoadNewLog.Image = ((System.Drawing.Image)(resources.GetObject("tsBtn_LoadNewLog.Image")));
            this.tsBtn_LoadNewLog.ImageTransparentColor = System.Drawing.Color.Magenta;
            this.tsBtn_LoadNewLog.Name = "tsBtn_LoadNewLog";
            this.tsBtn_LoadNewLog.Size = new System.Drawing.Size(21, 20);
            this.tsBtn_LoadNewLog.Text = "Load New Log File";
            this.tsBtn_LoadNewLog.ToolTipText = "Open Log File";
            this.tsBtn_LoadNewLog.Click += new System.EventHandler(this.tsBtn_LoadNewLog_Click);
            // 
            // tsBtn_AddLogToGrid
            // 
            this.tsBtn_AddLogToGrid.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image;
            this.tsBtn_AddLogToGrid.Image = ((System.Drawing.Image)(resources.GetObject("tsBtn_AddLogToGrid.Image")));
            this.tsBtn_AddLogToGrid.ImageTransparentColor = System.Drawing.Color.Magenta;
            this.tsBtn_AddLogToGrid.Name = "tsBtn_AddLogToGrid";
            this.tsBtn_AddLogToGrid.Size = new System.Drawing.Size(21, 20);
            this.tsBtn_AddLogToGrid.Text = "toolStripButton1";
            this.tsBtn_AddLogToGrid.ToolTipText = "Add Log File(s) To Grid";
            this.tsBtn_AddLogToGrid.Click += new System.EventHandler(this.tsBtn_AddLogToGrid_Click);
            // 
            // toolStripSeparator1
            // 
            this.toolStripSeparator1.Name = "toolStripSeparator1";
            this.toolStripSeparator1.Size = new System.Drawing.Size(21, 6);
            // 
            // tsBtn_Refresh
            // 
            this.tsBtn_Refresh.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image;
            this.tsBtn_Refresh.Image = ((System.Drawing.Image)(resources.GetObject("tsBtn_Refresh.Image")));
            this.tsBtn_Refresh.ImageTransparentColor = System.Drawing.Color.Magenta;
            this.tsBtn_Refresh.Name = "tsBtn_Refresh";
            this.tsBtn_Refresh.Size = new System.Drawing.Size(21, 20);
            this.tsBtn_Refresh.Text = "toolStripButton1";
            this.tsBtn_Refresh.ToolTipText = "Refresh File(s)";
            this.tsBtn_Refresh.Click += new System.EventHandler(this.tsBtn_Refresh_Click);
            // 
            // tsBtn_RemoveFiles
            // 
            this.tsBtn_RemoveFiles.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image;
            this.tsBtn_RemoveFiles.Image = ((System.Drawing.Image)(resources.GetObject("tsBtn_RemoveFiles.Image")));
            this.tsBtn_RemoveFiles.ImageTransparentColor = System.Drawing.Color.Magenta;
            this.tsBtn_RemoveFiles.Name = "tsBtn_RemoveFiles";
            this.tsBtn_RemoveFiles.Size = new System.Drawing.Size(21, 20);
            this.tsBtn_RemoveFiles.Text = "toolStripButton2";
            this.tsBtn_RemoveFiles.ToolTipText = "Remove file(s) from grid";
            this.tsBtn_RemoveFiles.Click += new System.EventHandler(this.tsBtn_RemoveFiles_Click);
            // 
            // tsBtn_ClearGrid
            // 
            this.tsBtn_ClearGrid.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image;
            this.tsBtn_ClearGrid.Image = ((System.Drawing.Image)(resources.GetObject("tsBtn_ClearGrid.Image")));
            this.tsBtn_ClearGrid.ImageTransparentColor = System.Drawing.Color.Magenta;
            this.tsBtn_ClearGrid.Name = "tsBtn_ClearGrid";
            this.tsBtn_ClearGrid.Size = new System.Drawing.Size(21, 20);
            this.tsBtn_ClearGrid.Text = "toolStripButton1";
            this.tsBtn_ClearGrid.ToolTipText = "Clear Data and Reset Grid";
            this.tsBtn_ClearGrid.Click += new System.EventHandler(this.tsBtn_ClearGrid_Click);
            // 
            // toolStripSeparator2
            // 
            this.toolStripSeparator2.Name = "toolStripSeparator2";
            this.toolStripSeparator2.Size = new System.Drawing.Size(21, 6);
            // 
            // tsBtn_ExportToExcel
            // 
            this.tsBtn_ExportToExcel.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image;
            this.tsBtn_ExportToExcel.Image = ((System.Drawing.Image)(resources.GetObject("tsBtn_ExportToExcel.Image")));
            this.tsBtn_ExportToExcel.ImageTransparentColor = System.Drawing.Color.Magenta;
            this.tsBtn_ExportToExcel.Name = "tsBtn_ExportToExcel";
            this.tsBtn_ExportToExcel.Size = new System.Drawing.Size(21, 20);
            this.tsBtn_ExportToExcel.Text = "toolStripButton1";
            this.tsBtn_ExportToExcel.ToolTipText = "Export Grid to Excel";
            this.tsBtn_ExportToExcel.Click += new System.EventHandler(this.tsBtn_ExportToExcel_Click);
            // 
            // tsBtn_ExportToText
            // 
            this.tsBtn_ExportToText.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image;
            this.tsBtn_ExportToText.Image = ((System.Drawing.Image)(resources.GetObject("tsBtn_ExportToText.Image")));
            this.tsBtn_ExportToText.ImageTransparentColor = System.Drawing.Color.Magenta;
            this.tsBtn_ExportToText.Name = "tsBtn_ExportToText";
            this.tsBtn_ExportToText.Size = new System.Drawing.Size(21, 20);
            this.tsBtn_ExportToText.Text = "toolStripButton1";
            this.tsBtn_ExportToText.ToolTipText = "Export Grid to Text File";
            this.tsBtn_ExportToText.Click += new System.EventHandler(this.tsBtn_ExportToText_Click);
            // 
            // tsBtn_ExportToCSV
            // 
            this.tsBtn_ExportToCSV.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image;
            this.tsBtn_ExportToCSV.Image = ((System.Drawing.Image)(resources.GetObject("tsBtn_ExportToCSV.Image")));
            this.tsBtn_ExportToCSV.ImageTransparentColor = System.Drawing.Color.Magenta;
            this.tsBtn_ExportToCSV.Name = "tsBtn_ExportToCSV";
            this.tsBtn_ExportToCSV.Size = new System.Drawing.Size(21, 20);
            this.tsBtn_ExportToCSV.Text = "toolStripButton1";
            this.tsBtn_ExportToCSV.ToolTipText = "Export Grid to CSV";
            this.tsBtn_ExportToCSV.Click += new System.EventHandler(this.tsBtn_ExportToCSV_Click);
            // 
            // toolStripSeparator3
            // 
            this.toolStripSeparator3.Name = "toolStripSeparator3";
            this.toolStripSeparator3.Size = new System.Drawing.Size(21, 6);
            // 
            // tsBtn_SaveCustomFilter
            // 
            this.tsBtn_SaveCustomFilter.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image;
            this.tsBtn_SaveCustomFilter.Image = ((System.Drawing.Image)(resources.GetObject("tsBtn_SaveCustomFilter.Image")));
            this.tsBtn_SaveCustomFilter.ImageTransparentColor = System.Drawing.Color.Magenta;
            this.tsBtn_SaveCustomFilter.Name = "tsBtn_SaveCustomFilter";
            this.tsBtn_SaveCustomFilter.Size = new System.Drawing.Size(21, 20);
            this.tsBtn_SaveCustomFilter.Text = "Save Custom Filter";
            this.tsBtn_SaveCustomFilter.Click += new System.EventHandler(this.tsBtn_SaveCustomFilter_Click);
            // 
            // tsBtn_LoadCustomFilter
            // 
            this.tsBtn_LoadCustomFilter.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image;
            this.tsBtn_LoadCustomFilter.Image = ((System.Drawing.Image)(resources.GetObject("tsBtn_LoadCustomFilter.Image")));
            this.tsBtn_LoadCustomFilter.ImageTransparentColor = System.Drawing.Color.Magenta;
            this.tsBtn_LoadCustomFilter.Name = "tsBtn_LoadCustomFilter";
            this.tsBtn_LoadCustomFilter.Size = new System.Drawing.Size(21, 20);
            this.tsBtn_LoadCustomFilter.Text = "Load Custom Filter";
            this.tsBtn_LoadCustomFilter.Click += new System.EventHandler(this.tsBtn_LoadCustomFilter_Click);
            // 
            // NGLogViewerBase
            // 
            this.AllowDrop = true;
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.BackColor = System.Drawing.SystemColors.Control;
            this.Controls.Add(this.NGLogViewerBase_Fill_Panel);
            this.Name = "NGLogViewerBase";
            this.Size = new System.Drawing.Size(884, 379);
            ((System.ComponentModel.ISupportInitialize)(this.fileDataUltraGrid)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.fileDataBindingSource)).EndInit();
            this.NGLogViewerBase_Fill_Panel.ClientArea.ResumeLayout(false);
            this.NGLogViewerBase_Fill_Panel.ClientArea.PerformLayout();
            this.NGLogViewerBase_Fill_Panel.ResumeLayout(false);
            this.toolStrip1.ResumeLayout(false);
            this.toolStrip1.PerformLayout();
            this.ResumeLayout(false);
        }
    }
}
