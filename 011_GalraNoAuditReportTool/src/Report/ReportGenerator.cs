/*
 * Turns an audit query result and the filter header into output for the user: an XML file with an
 * XSL stylesheet shown in a preview dialog, an HTML page, CSV or tab-separated text files, or an
 * Excel workbook. Callers must set Header before any export, preview or print, because every path
 * reads its user, dates and filter lists. Preview and print write a GUID-named XML file and
 * audit_report.xsl into the working directory, then open the XML in ReportPreviewForm. CSV and
 * ASCII exports write three files named from the chosen path: events, filters and data trails.
 * Excel export either hands off to OpenXmlReportGenerator or drives Excel through COM, filling two
 * sheets on parallel tasks that check pause and cancel tokens.
 */
using Microsoft.Office.Interop.Excel;
using GalraNo.AuditReportTool.Common;
using GalraNo.AuditReportTool.Controls;
using GalraNo.Audit.Client;
using GalraNo.AuditReportTool.Model.AuditReport;
using GalraNo.Contract.Audit.Reporting;
using GalraNo.Core.Logging;
using GalraNo.Epm.Components.Images;
using GalraNo.Core;
using System;
using System.Collections.Generic;
using System.Globalization;
using System.Linq;
using System.Net;
using System.Runtime.InteropServices;
using System.Text;
using System.Windows.Forms;
using System.Threading.Tasks;
using System.Threading;
using GalraNo.Contract.Audit.Common;
using System.IO;
using AuditReportResult = GalraNo.AuditReportTool.Common.AuditReportResult;

namespace GalraNo.AuditReportTool.Report
{
    #region AuditReportRptGenerator Class

    /// <summary>
    /// Holds one header and one temporary report path per instance, so an instance serves one
    /// report at a time; nothing here guards against concurrent calls on the same instance.
    /// </summary>
    public class ReportGenerator
    {
        /// <summary>
        /// Backing field of Header; stays null until a caller assigns it, and every method that
        /// reads Header.Filter needs it set first.
        /// </summary>
        private ReportInfoData _header;
        /// <summary>
        /// Path of the XML file built by CreateReportFile; set while a preview or print dialog is
        /// open and reset to empty after the dialog closes normally.
        /// </summary>
        private string _sReportFile = string.Empty;
        /// <summary>
        /// Read only in ExportToExcel to choose between the OpenXML generator and Excel automation.
        /// </summary>
        private readonly bool _useOpenXml;

        /// <summary>
        /// Because the flag is cached in a readonly field, a change to it reaches only
        /// ReportGenerator instances created after the change.
        /// </summary>
        public ReportGenerator()
        {
            // Check feature flag once at construction
            _useOpenXml = Utilities.IsFeatureFlagEnabled(Constants.EnabledOpenXMLFeatureFlagName);
        }

        /// <summary>
        /// Builds the XML report file and shows it in a modal preview form opened with its second
        /// argument true; returns quietly when results is null.
        /// </summary>
        public void PrintReport(AuditReportResult results)
        {
            // Any failure, including one from CreateReportFile or the form, is rewrapped with a
            // fixed message and the original as inner exception.
            try
            {
                Logger.Info("Printing Report Result");
                if (results == null)
                    return;

                // CreateReportFile shows and closes the wait message itself and returns the full
                // path of the new XML file.
                _sReportFile = CreateReportFile(results);
                // The using block disposes the form after ShowDialog returns, so the form is gone
                // before the path is cleared.
                using (var frm = new ReportPreviewForm(_sReportFile, true))
                {
                    // Matches the dialog to the currently active window's size; when the
                    // application has no active form, the form keeps its own default size.
                    if (Form.ActiveForm != null) frm.Size = Form.ActiveForm.Size;
                    frm.ShowDialog();
                }
                // Reached only after the dialog closes without an exception; if something throws,
                // the field keeps the last path.
                _sReportFile = string.Empty;
            }
            catch (Exception exe)
            {
                // The original exception is kept as InnerException, so callers catching this lose
                // nothing but the exception type.
                throw new Exception("Failed to print report.", exe);
            }
        }

        /// <summary>
        /// Same flow as PrintReport, except that the file is shown through DisplayReportPreview,
        /// which opens the form with its second argument false.
        /// </summary>
        public void GenerateReportPreview(AuditReportResult results)
        {
            try
            {
                Logger.Info("Generating report print preview");
                if (results == null)
                    return;

                // The XML and audit_report.xsl land in GlobalSettings.WorkingDirectory; they are
                // not deleted here after the preview closes.
                _sReportFile = CreateReportFile(results);

                // Blocks until the user closes the modal preview.
                DisplayReportPreview(_sReportFile);
                _sReportFile = string.Empty;
            }
            catch (Exception exe)
            {
                throw new Exception("Fail to generate report preview", exe);
            }
        }

        /// <summary>
        /// Display report preview
        /// </summary>
        /// <param name="sFilename"></param>
        public void DisplayReportPreview(string sFilename)
        {
            // Can be called directly with any existing XML path, not only one made by
            // CreateReportFile; the form gets the file name as given.
            try
            {
                Logger.Info("Generating report print preview display");
                // The form is created with its second argument false, unlike the one in
                // PrintReport.
                using (ReportPreviewForm frmPreview = new ReportPreviewForm(sFilename, false))
                {
                    if (Form.ActiveForm != null) frmPreview.Size = Form.ActiveForm.Size;
                    frmPreview.ShowDialog();
                }
            }
            catch (Exception exe)
            {
                throw new Exception("Fail to display report preview.", exe);
            }
        }

        /// <summary>
        /// Builds the filter summary text for CSV and ASCII exports as label and value pairs, one
        /// per line, with list filters spread over extra lines. The result is written to a separate
        /// filters file by the caller.
        /// </summary>
        private StringBuilder GetFiltersForExport(AuditReportResult reportResult, ExportType exportType)
        {
            // Declared outside the try so the builder can be returned after it; on failure the
            // method throws instead, so a partial builder is never returned.
            StringBuilder filterContent = new StringBuilder();
            try
            {
                // CSV separates cells with a comma, ASCII with two tabs; any other export type
                // keeps the comma.
                var saperater = ",";
                if (ExportType.CSV == exportType)
                    saperater = ",";
                else if (ExportType.ASCII == exportType)
                    saperater = "\t\t";

                // These two title lines use no separator, so in CSV they each sit in the first
                // column alone.
                filterContent.Append("Advanced Audit Report \n");
                filterContent.Append("Report Filter Information \n");
                filterContent.Append("\n");
                // Each label line starts with "\n" rather than ending with it, so rows join up
                // correctly after list items that end in "\n".
                filterContent.Append("\n" + " Item" + saperater + "Value");
                // This is the time of the export call, formatted in the current culture; it is not
                // Header.GeneratedTime, which ExportToHtml and CreateReportFile set instead.
                filterContent.Append("\n" + " Generated Time: " + saperater + DateTime.Now.ToString());
                // Header must be non-null here; a null Header raises an exception that the catch
                // below wraps.
                filterContent.Append("\n" + " Generated By: " + saperater + this.Header.GeneratedUser);
                filterContent.Append("\n" + " Report Hash Code: " + saperater + reportResult.ReportHash);
                filterContent.Append("\n" + " Start Date: " + saperater + this.Header.Filter.StartDate.ToString());
                filterContent.Append("\n" + " Date Used: " + saperater + this.Header.Filter.UseStartDate.ToString());
                filterContent.Append("\n" + " Stop Date: " + saperater + this.Header.Filter.StopDate.ToString());
                filterContent.Append("\n" + " Date Used: " + saperater + this.Header.Filter.UseStopDate.ToString());
                filterContent.Append("\n" + " Result Limit: " + saperater + this.Header.Filter.LimitResultCount.ToString());

                // Build Selected Hierarchy "Enterprise's"
                filterContent.Append("\n" + " Enterprise(s): ");
                // Example with two enterprises A and B in CSV: the text becomes " Enterprise(s):
                // ,A\n,B\n", so A shares the label row in column two, B sits alone in column two,
                // and the next label adds an empty line.
                if (this.Header.Filter.EnterpriseNames != null && this.Header.Filter.EnterpriseNames.Count() > 0)
                {
                    // ToList() makes a copy to call ForEach on; the order of names is the order of
                    // the filter collection.
                    this.Header.Filter.EnterpriseNames.ToList().ForEach(x =>
                    {
                        filterContent.Append(saperater + x.Name + "\n");
                    });
                }

                // Build Selected Hierarchy "Practice"
                filterContent.Append("\n" + " Practice(s): ");
                if (this.Header.Filter.PracticeNames != null && this.Header.Filter.PracticeNames.Count() > 0)
                {
                    this.Header.Filter.PracticeNames.ToList().ForEach(x =>
                    {
                        filterContent.Append(saperater + x.Name + "\n");
                    });
                }

                // Selected User
                filterContent.Append("\n" + " User(s): ");

                // Users and Persons are the only lists whose format depends on the export type.
                if (this.Header.Filter.Users != null && this.Header.Filter.Users.Count() > 0)
                {
                    // In CSV a comma between last and first name would split one name into two
                    // cells, so ". " is used in its place; ASCII keeps ", ".
                    if (ExportType.CSV == exportType)
                    {
                        this.Header.Filter.Users.ToList().ForEach(x =>
                        {
                            filterContent.Append(saperater + x.LastName + ". " + x.FirstName + "\n");
                        });
                    }
                    else
                    {
                        this.Header.Filter.Users.ToList().ForEach(x =>
                        {
                            filterContent.Append(saperater + x.LastName + ", " + x.FirstName + "\n");
                        });
                    }
                }

                filterContent.Append("\n" + " Person(s): ");
                // Selected Person
                if (this.Header.Filter.Persons != null && this.Header.Filter.Persons.Count() > 0)
                {
                    // Commas in a person's name are turned into periods in CSV for the same
                    // reason: each name must stay one cell.
                    if (ExportType.CSV == exportType)
                    {
                        this.Header.Filter.Persons.ToList().ForEach(x =>
                        {
                            filterContent.Append(saperater + x.Name.Replace(",", ".") + "\n");
                        });
                    }
                    else
                    {
                        this.Header.Filter.Persons.ToList().ForEach(x =>
                        {
                            filterContent.Append(saperater + x.Name + "\n");
                        });
                    }
                }

                // Selected Encounter
                filterContent.Append("\n" + " Encounter(s): ");

                // Encounter numbers are appended as their string form, with no quoting or comma
                // replacement.
                if (this.Header.Filter.Encounters != null && this.Header.Filter.Encounters.Count() > 0)
                {
                    this.Header.Filter.Encounters.ToList().ForEach(x =>
                    {
                        filterContent.Append(saperater + x.EncounterNumber + "\n");
                    });
                }

                // Filter Actions
                filterContent.Append("\n" + " Filter Actions: ");

                // Each action is written with its ToString(), the same text the HTML and Excel
                // exports use.
                if (this.Header.Filter.Actions != null && this.Header.Filter.Actions.Count() > 0)
                {
                    this.Header.Filter.Actions.ToList().ForEach(x =>
                    {
                        filterContent.Append(saperater + x.ToString() + "\n");
                    });
                }
            }
            catch (Exception exe)
            {
                // The wait message is closed before rethrowing so a failed export does not leave
                // it on screen.
                Utilities.CloseWaitMessage();
                throw new Exception("Failed to create report filter file.", exe);
            }
            return filterContent;
        }
        /// <summary>
        /// Maps each audit event to a DetailedReportModel row for the CSV and ASCII exports, in the
        /// order of AuditEvents.
        /// </summary>
        private List<DetailedReportModel> GetAuditForExport(AuditReportResult reportResult)
        {
            // Rows are added one per event; an empty AuditEvents gives an empty list, while a null
            // one throws and is wrapped below.
            var reportList = new List<DetailedReportModel>();
            try
            {
                reportResult.AuditEvents.ToList().ForEach(y =>
                {
                    // EventMessage is wrapped in double quotes, with inner double quotes turned
                    // into single quotes, so commas inside it stay in one CSV field; line breaks
                    // are dropped from AuditDetails so each event stays on one text line. A null
                    // EventMessage or AuditDetails makes Replace throw, which the catch wraps.
                    reportList.Add(new DetailedReportModel()
                    {
                        Event_Id = string.Format("{0}", y.Id.ToString()),
                        User = AuditViewControl.GetFullName(y.CreatedByUserFirstName, y.CreatedByUserLastName, ""),
                        Person = AuditViewControl.GetFullName(y.PersonFirstName, y.PersonLastName, ""),
                        Category = Utilities.SpaceSentence(y.CategoryId.ToString()),
                        Action = AuditLog.GetHumanReadableAction(y.ActionId.ToString()),
                        ActionType = y.ActionType?.ToString() ?? string.Empty,
                        Timestamp = y.EventTimestamp,
                        Timezone = y.Timezone,
                        Enterprise = y.EnterpriseName,
                        Practice = y.PracticeName,
                        Station = y.StationId,
                        Application = y.SourceProductDescription,
                        EventMessage = string.Format("\"{0}\"", y.EventMessage.Replace("\"", "'")),
                        IsRecordTampered = y.IsTampered,
                        DataTrailCount = y.DataTrailCount,
                        AuditDetails = y.AuditDetails.Replace("\n", "")
                    }
                        );
                }
                );
            }
            catch (Exception ex)
            {
                // Closes the wait message before the wrapped exception leaves, as the other export
                // helpers do.
                Utilities.CloseWaitMessage();
                throw new Exception("Failed to create report file.", ex);
            }
            return reportList;
        }


        /// <summary>
        /// Makes sure a file exists at the path without touching an existing file; the appending
        /// writer used afterwards then adds the filter text after whatever the file already holds.
        /// </summary>
        private void CreateFile(string FilterFilePath)
        {
            if (!File.Exists(FilterFilePath))
            {
                // File.Create returns an open stream; closing it at once releases the handle so
                // the StreamWriter can open the same file.
                var emptyFile = File.Create(FilterFilePath);
                emptyFile.Close();
            }
        }

        /// <summary>
        /// Dispatches to one export by type; dataTrails feeds the third file in CSV and ASCII
        /// exports.
        /// </summary>
        public void ExportReport(AuditReportResult reportResult,
           List<AuditDataTrail> dataTrails, 
           string FileName, ExportType rptType)
        {
            
            // Export types with no case here return without writing anything.
            switch (rptType)
            {
                case ExportType.HTML:
                    ExportToHtml(reportResult, dataTrails, FileName);
                    break;
                case ExportType.CSV:
                    ExportToCsv(reportResult, dataTrails, FileName);
                    break;
                case ExportType.PDF:
                    break;
                case ExportType.ASCII:
                    ExportToAscii(reportResult, dataTrails, FileName);
                    break;
            }
           
        }

        /// <summary>
        /// Fills the embedded HTML template by replacing "{@...}" placeholders, then writes the
        /// page to FileName, overwriting any existing file.
        /// </summary>
        private void ExportToHtml(AuditReportResult reportResult, List<AuditDataTrail> dataTrails, string FileName)
        {
            // Sets Header.GeneratedTime and Header.HashCode as a side effect, so later Excel
            // exports on the same instance show these values.
            Header.GeneratedTime = DateTime.Now;
            Header.HashCode = reportResult.ReportHash;
            // The template comes from the assembly resources; StringBuilder.Replace swaps every
            // occurrence of a placeholder and does nothing if it is missing.
            var html = new StringBuilder(Properties.Resources.audit_report_html);
            html.Replace("{@GeneratedTime}", DateTime.Now.ToString());
            // User-supplied text is HTML-encoded before it goes into the page; dates, flags and
            // the result limit are inserted as their plain ToString() output.
            html.Replace("{@GeneratedBy}", WebUtility.HtmlEncode(Header.GeneratedUser));
            html.Replace("{@ReportHashCode}", WebUtility.HtmlEncode(reportResult.ReportHash));
            html.Replace("{@StartDate}", Header.Filter.StartDate.ToString());
            html.Replace("{@StartDateUsed}", Header.Filter.UseStartDate.ToString());
            html.Replace("{@StopDate}", Header.Filter.StopDate.ToString());
            html.Replace("{@StopDateUsed}", Header.Filter.UseStopDate.ToString());
            html.Replace("{@ResultLimit}", Header.Filter.LimitResultCount.ToString());

            // Each list becomes "<BR />"-prefixed encoded entries, so a list of names A and B
            // turns into "<BR />A<BR />B"; an empty or null list leaves the placeholder replaced
            // with nothing.
            var Enterprise = new StringBuilder();
            if (Header.Filter.EnterpriseNames != null && Header.Filter.EnterpriseNames.Count() > 0)
            {
                Header.Filter.EnterpriseNames.ToList().ForEach(x =>
                   {
                       Enterprise.Append("<BR />" + WebUtility.HtmlEncode(x.Name));
                   });
            }
            var Practice = new StringBuilder();
            if (Header.Filter.PracticeNames != null && Header.Filter.PracticeNames.Count() > 0)
            {
                Header.Filter.PracticeNames.ToList().ForEach(x =>
                   {
                       Practice.Append("<BR />" + WebUtility.HtmlEncode(x.Name));
                   });
            }

            var User = new StringBuilder();
            if (Header.Filter.Users != null && Header.Filter.Users.Count() > 0)
            {

                Header.Filter.Users.ToList().ForEach(x =>
                   {
                       User.Append("<BR />" + WebUtility.HtmlEncode(x.LastName + ", " + x.FirstName));
                   });
            }

            var Person = new StringBuilder();

            if (Header.Filter.Persons != null && Header.Filter.Persons.Count() > 0)
            {
                Header.Filter.Persons.ToList().ForEach(x =>
                   {
                       Person.Append("<BR />" + WebUtility.HtmlEncode(x.Name));
                   });
            }
            var Encounter = new StringBuilder();
            if (Header.Filter.Encounters != null && Header.Filter.Encounters.Count() > 0)
            {
                Header.Filter.Encounters.ToList().ForEach(x =>
                   {
                       // Convert.ToString turns the encounter number into text before it is
                       // encoded, since HtmlEncode takes a string.
                       Encounter.Append("<BR />" + WebUtility.HtmlEncode(Convert.ToString(x.EncounterNumber)));
                   });
            }

            var FilterActions = new StringBuilder();
            if (Header.Filter.Actions != null && Header.Filter.Actions.Count() > 0)
            {
                Header.Filter.Actions.ToList().ForEach(x =>
                   {
                       FilterActions.Append("<BR />" + WebUtility.HtmlEncode(x.ToString()));
                   });
            }

            html.Replace("{@Enterprise}", Enterprise.ToString());
            html.Replace("{@Practice}", Practice.ToString());
            html.Replace("{@User}", User.ToString());
            html.Replace("{@Person}", Person.ToString());
            html.Replace("{@Encounter}", Encounter.ToString());
            html.Replace("{@FilterActions}", FilterActions.ToString());

            // Unlike the CSV rows, these keep EventMessage and AuditDetails untouched, because
            // HTML needs no quoting of commas or removal of line breaks.
            var reportList = new List<ReportModel>();
            reportResult.AuditEvents.ToList().ForEach(y =>
            {
                reportList.Add(new ReportModel()
               {
                   User = AuditViewControl.GetFullName(y.CreatedByUserFirstName, y.CreatedByUserLastName, ""),
                   Person = AuditViewControl.GetFullName(y.PersonFirstName, y.PersonLastName, ""),
                   Category = Utilities.SpaceSentence(y.CategoryId.ToString()),
                   Action = AuditLog.GetHumanReadableAction(y.ActionId.ToString()),
                   ActionType = y.ActionType?.ToString() ?? string.Empty,
                   Timestamp = y.EventTimestamp,
                   Timezone = y.Timezone,
                   Enterprise = y.EnterpriseName,
                   Practice = y.PracticeName,
                   Station = y.StationId,
                   Application = y.SourceProductDescription,
                   EventMessage = y.EventMessage,
                   AuditDetails = y.AuditDetails,
                   IsRecordTampered = y.IsTampered,
                   DataTrailCount = y.DataTrailCount
               });
            }
                );

            // The table markup comes entirely from ExportHelper.ToHtmlTable; this method only
            // places it into the template.
            html.Replace("{@ReplaceTable}", ExportHelper.ToHtmlTable(reportList));
            File.WriteAllText(FileName, html.ToString());
        }

        /// <summary>
        /// Writes the event rows to FileName, the filter summary to a "_Filters" file and the data
        /// trails to a "_DataTrails" file, all beside FileName.
        /// </summary>
        private void ExportToCsv(AuditReportResult reportResult, List<AuditDataTrail> dataTrails, string FileName)
        {
            try
            {
                // The events file is written first; a failure here stops before the filters or
                // data-trail files are made.
                ExportHelper.ExportCsv<DetailedReportModel>(this.GetAuditForExport(reportResult), FileName);
                var filterContent = GetFiltersForExport(reportResult, ExportType.CSV);
                // Keeps everything up to and including the last dot and appends the suffix:
                // "C:\out\report.csv" gives "C:\out\report._Filters.csv". With no dot in the name,
                // LastIndexOf returns -1, the prefix is empty and the result is just
                // "_Filters.csv".
                var FilterFilePath = FileName.Substring(0, FileName.LastIndexOf(".") + 1) + "_Filters" + ".csv";
                CreateFile(FilterFilePath);

                // The second argument true opens the file for appending, so a filters file left
                // from an earlier export with the same name gets the new text added after its old
                // content.
                using (TextWriter tw = new StreamWriter(FilterFilePath, true))
                {
                    tw.Write(filterContent.ToString());
                }

                // Same naming rule as the filters file: "C:\out\report.csv" gives
                // "C:\out\report._DataTrails.csv".
                var DataTrailsFileName = FileName.Substring(0, FileName.LastIndexOf(".") + 1) + "_DataTrails" + ".csv";
                ExportHelper.ExportCsv<AuditDataTrail>(dataTrails, DataTrailsFileName);
            }
            catch (Exception ex)
            {
                Utilities.CloseWaitMessage();
                throw new Exception("Failed to create report file.", ex);
            }
        }

        /// <summary>
        /// Same three-file layout as ExportToCsv, with tab-separated filter text and ".txt"
        /// suffixes; unlike the CSV path, exceptions pass through here as thrown, without a wrap or
        /// a wait-message close.
        /// </summary>
        private void ExportToAscii(AuditReportResult reportResult, List<AuditDataTrail> dataTrails, string FileName)
        {
            
            // Uses the same DetailedReportModel rows as CSV, so event messages keep their added
            // double quotes in the text file too.
            ExportHelper.ExportAscii<DetailedReportModel>(this.GetAuditForExport(reportResult), FileName);

            var filterContent = GetFiltersForExport(reportResult, ExportType.ASCII);
            // Example: "C:\out\report.txt" gives "C:\out\report._Filters.txt".
            var FilterFilePath = FileName.Substring(0, FileName.LastIndexOf(".") + 1) + "_Filters" + ".txt";
            CreateFile(FilterFilePath);

            using (TextWriter tw = new StreamWriter(FilterFilePath, true))
            {
                tw.Write(filterContent.ToString());
            }

            var DataTrailsFileName = FileName.Substring(0, FileName.LastIndexOf(".") + 1) + "_DataTrails" + ".txt";
            ExportHelper.ExportAscii<AuditDataTrail>(dataTrails, DataTrailsFileName);
        }


        /// <summary>
        /// Returns null when results is null, false when the user cancels the save dialog, true
        /// after saving, or whatever the OpenXML generator returns. Cancellation arrives as
        /// OperationCanceledException; any other failure is wrapped.
        /// </summary>
        public async Task<bool?> ExportToExcel(AuditReportResult results, CancellationTokenSource tokenCancel, PauseTokenSource pauseTokeSource)
        {
            // Checked before any Excel instance is started, so a null result creates no COM
            // objects.
            if (results == null)
                return null;

            // Use OpenXML if feature flag is enabled, otherwise use Excel Interop
            if (_useOpenXml)
            {
                // On this path no Excel process is started at all; the header and tokens are
                // passed on unchanged.
                var openXmlReportGenerator = new OpenXmlReportGenerator();
                var result = await openXmlReportGenerator.ExportToExcelAsync(results, this.Header, tokenCancel, pauseTokeSource);
                return result;
            }

            // --- Legacy Excel Interop Path ---
            Microsoft.Office.Interop.Excel.Application app = new Microsoft.Office.Interop.Excel.Application();
            // The new workbook starts with one default sheet, which the code deletes by the name
            // "Sheet1" once both report sheets are filled.
            app.SheetsInNewWorkbook = 1;
            Microsoft.Office.Interop.Excel.Workbook workbook = app.Workbooks.Add(Type.Missing);
            Microsoft.Office.Interop.Excel.Worksheet worksheet1 = null;
            Microsoft.Office.Interop.Excel.Worksheet worksheet2 = null;
            try
            {
                // Width of the data sheet; the header titles, the banding range and the column
                // AutoFit loop use it, while the value array and target range use the literal 15,
                // so all must change together.
                int ws2totalColumns = 15;
                // With Before and After both missing, Excel inserts the new sheet before the
                // active one and activates it, so worksheet1, added second, ends up in front of
                // worksheet2.
                worksheet2 = workbook.Sheets
                    .Add(Type.Missing, Type.Missing, 1, Type.Missing) as Microsoft.Office.Interop.Excel.Worksheet;

                var galranologoImageWS2 = MITAREXImages.LoadImageBitmap(MITAREXImages.BitmapType.GalraNoLogoVertical);
                // The logo goes onto the Windows clipboard because Worksheet.Paste takes what the
                // clipboard holds at the time of the paste.
                System.Windows.Forms.Clipboard.SetDataObject(galranologoImageWS2, true);

                worksheet1 = workbook.Sheets
                    .Add(Type.Missing, Type.Missing, 1, Type.Missing) as Microsoft.Office.Interop.Excel.Worksheet;

                var galranologoImageWS1 = MITAREXImages.LoadImageBitmap(MITAREXImages.BitmapType.GalraNoLogoVertical);
                // This replaces the clipboard contents set for worksheet2, so both pastes below
                // take this second bitmap.
                System.Windows.Forms.Clipboard.SetDataObject(galranologoImageWS1, true);

                // Run both data-writing operations concurrently.
                var activeWindowLock = new object();
                // Fills the filter sheet: a logo and title on row 1, eight label and value rows,
                // then one column per filter list starting on a shared row. Each list item waits
                // while paused and throws OperationCanceledException on cancel.
                var worksheet1Task = Task.Run(async () =>
                {
                    var pauseToken = pauseTokeSource.Token;
                    await pauseToken.WaitWhilePausedAsync(); // Wait if paused.

                    // Check for cancellation.
                    if (tokenCancel.Token.IsCancellationRequested)
                        tokenCancel.Token.ThrowIfCancellationRequested();

                    // =======
                    // Sheet 1
                    // =======
                    worksheet1.Name = "Audit Report Filter Information";
                    worksheet1.Cells.Font.Name = "Segoe UI";
                    var xlRange = string.Empty;

                    // Row 1 is merged across columns 1 to 6, painted black with large blue text,
                    // and gets the logo pasted into it.
                    var totalRowsSheet1 = 1;
                    var alignPictureLeftSheet1 = System.Drawing.ColorTranslator.FromHtml("#00B0F0"); // Blue

                    var totalColumns = 6;
                    Range headerRange = worksheet1.Range[worksheet1.Cells[totalRowsSheet1, 1], worksheet1.Cells[totalRowsSheet1, totalColumns]];
                    headerRange.Merge(Type.Missing);
                    headerRange.Interior.Color = System.Drawing.ColorTranslator.ToOle(System.Drawing.Color.Black);
                    headerRange.Font.Color = alignPictureLeftSheet1; // Blue WS1
                    headerRange.Font.Bold = false;
                    headerRange.Font.Size = 30;
                    headerRange.HorizontalAlignment = XlHAlign.xlHAlignCenter;

                    worksheet1.Paste(headerRange, galranologoImageWS1);

                    // Reset to 0 so the increments below put the title text on row 1, inside the
                    // same merged cell as the logo, and the subtitle on row 2.
                    totalRowsSheet1 = 0;
                    headerRange = worksheet1.Range[worksheet1.Cells[2, 1], worksheet1.Cells[2, 6]];
                    headerRange.Interior.Color = System.Drawing.ColorTranslator.ToOle(System.Drawing.ColorTranslator.FromHtml("#D9D9D9")); // Gray
                    headerRange.Font.Bold = false;
                    headerRange.Font.Size = 16;

                    // Pre-formats the label column for rows 4 to 12, where the label and value
                    // rows below will be written.
                    headerRange = worksheet1.Range[worksheet1.Cells[4, 1], worksheet1.Cells[12, 1]];
                    headerRange.Font.Bold = true;
                    headerRange.Font.Size = 12;

                    // Left-aligns labels and values in columns 1 and 2 for the same rows.
                    headerRange = worksheet1.Range[worksheet1.Cells[4, 1], worksheet1.Cells[12, 2]];
                    headerRange.HorizontalAlignment = XlHAlign.xlHAlignLeft;

                    // Headers
                    totalRowsSheet1++;
                    worksheet1.Cells[totalRowsSheet1, 1] = "Advanced Audit Report";
                    // Formatting header.
                    worksheet1.Range[worksheet1.Cells[totalRowsSheet1, 1], worksheet1.Cells[totalRowsSheet1, 1]].Font.Size = 26;
                    totalRowsSheet1++;
                    worksheet1.Cells[totalRowsSheet1, 1] = "Report Filter Information";
                    worksheet1.Range[worksheet1.Cells[totalRowsSheet1, 1], worksheet1.Cells[totalRowsSheet1, 1]].Font.Size = 16;

                    // Row 3 is left empty and only formatted bold, as spacing between the titles
                    // and the label rows.
                    totalRowsSheet1++;
                    // Formatting header.
                    Range headerRangeRowIsBoldSheet1 = worksheet1.Range[worksheet1.Cells[totalRowsSheet1, 1], worksheet1.Cells[totalRowsSheet1, 2]];
                    headerRangeRowIsBoldSheet1.Font.Bold = true;
                    headerRangeRowIsBoldSheet1.Font.Size = 12;
                    //
                    totalRowsSheet1++;
                    worksheet1.Cells[totalRowsSheet1, 1] = "Generated Time:";
                    // Header.GeneratedTime is not set on this path; it shows whatever value
                    // ExportToHtml, CreateReportFile or the caller last stored.
                    worksheet1.Cells[totalRowsSheet1, 2] = this.Header.GeneratedTime.ToString(CultureInfo.CurrentCulture);
                    totalRowsSheet1++;
                    worksheet1.Cells[totalRowsSheet1, 1] = "Generated By:";
                    worksheet1.Cells[totalRowsSheet1, 2] = this.Header.GeneratedUser;
                    totalRowsSheet1++;
                    worksheet1.Cells[totalRowsSheet1, 1] = "Report Hash Code:";
                    worksheet1.Cells[totalRowsSheet1, 2] = results.ReportHash ?? string.Empty;
                    totalRowsSheet1++;
                    worksheet1.Cells[totalRowsSheet1, 1] = "Start Date:";
                    worksheet1.Cells[totalRowsSheet1, 2] = this.Header.Filter.StartDate.ToString(CultureInfo.CurrentCulture);
                    totalRowsSheet1++;
                    worksheet1.Cells[totalRowsSheet1, 1] = "Date Used:";
                    worksheet1.Cells[totalRowsSheet1, 2] = this.Header.Filter.UseStartDate.ToString(CultureInfo.CurrentCulture);
                    totalRowsSheet1++;
                    worksheet1.Cells[totalRowsSheet1, 1] = "Stop Date:";
                    worksheet1.Cells[totalRowsSheet1, 2] = this.Header.Filter.StopDate.ToString(CultureInfo.CurrentCulture);
                    totalRowsSheet1++;
                    worksheet1.Cells[totalRowsSheet1, 1] = "Date Used:";
                    worksheet1.Cells[totalRowsSheet1, 2] = this.Header.Filter.UseStopDate.ToString(CultureInfo.CurrentCulture);
                    totalRowsSheet1++;
                    worksheet1.Cells[totalRowsSheet1, 1] = "Result Limit:";
                    worksheet1.Cells[totalRowsSheet1, 2] = this.Header.Filter.LimitResultCount.ToString(CultureInfo.CurrentCulture);
                    //
                    totalRowsSheet1++;
                    // With the eight label rows on rows 4 to 11, this is row 12; every list
                    // restarts from it, writes its label on row 13 and its items from row 14 down.
                    var rowHeaderStartSheet1 = totalRowsSheet1;
                    // Row 13, the row that holds the list labels, gets the blue header look with a
                    // medium black border.
                    headerRange = worksheet1.Range[worksheet1.Cells[rowHeaderStartSheet1 + 1, 1], worksheet1.Cells[rowHeaderStartSheet1 + 1, 6]];
                    headerRange.Interior.Color = System.Drawing.ColorTranslator.ToOle(alignPictureLeftSheet1); // Blue
                    headerRange.Font.Size = 12;
                    headerRange.Font.Color = System.Drawing.Color.White;
                    headerRange.BorderAround(DataGridLineStyle.Solid, XlBorderWeight.xlMedium, XlColorIndex.xlColorIndexAutomatic, System.Drawing.Color.Black);
                    //
                    totalRowsSheet1 = rowHeaderStartSheet1;
                    totalRowsSheet1++;
                    worksheet1.Cells[totalRowsSheet1, 1] = "Enterprise(s):";
                    totalRowsSheet1++;
                    // Lists are laid out side by side: Enterprises in column 1, Practices 2, Users
                    // 3, Persons 4, Encounters 5 and Filter Actions 6, each running down from row
                    // 14.
                    if (this.Header.Filter.EnterpriseNames != null)
                    {
                        xlRange = string.Empty;
                        foreach (var item in this.Header.Filter.EnterpriseNames)
                        {
                            // Pause and cancel are checked once per item, so a long list can be
                            // stopped between items.
                            await pauseTokeSource.Token.WaitWhilePausedAsync(); // Wait if paused.

                            // Check for cancellation.
                            if (tokenCancel.Token.IsCancellationRequested)
                                tokenCancel.Token.ThrowIfCancellationRequested();

                            // xlRange serves as an on/off flag: the first item of each list is
                            // shaded, the next is not, and so on. Since every list starts at row
                            // 14, rows 14, 16, 18 and so on are the shaded rows for all lists.
                            if (string.IsNullOrEmpty(xlRange))
                            {
                                xlRange = "greycolor";
                                // Shading covers columns 1 to 6 of the row, so it spans all
                                // side-by-side lists, not only this one's column.
                                worksheet1.Range[worksheet1.Cells[totalRowsSheet1, 1], worksheet1.Cells[totalRowsSheet1, 6]].Interior.Color = System.Drawing.ColorTranslator.ToOle(System.Drawing.ColorTranslator.FromHtml("#D9D9D9"));  // Grey cell
                            }
                            else
                            {
                                xlRange = string.Empty;
                            }
                            worksheet1.Cells[totalRowsSheet1, 1] = string.Format("{0}", item.Name);
                            totalRowsSheet1++;
                        }
                    }
                    //
                    totalRowsSheet1 = rowHeaderStartSheet1;
                    totalRowsSheet1++;
                    worksheet1.Cells[totalRowsSheet1, 2] = "Practice(s):";
                    totalRowsSheet1++;
                    if (this.Header.Filter.PracticeNames != null)
                    {
                        xlRange = string.Empty;
                        foreach (var item in this.Header.Filter.PracticeNames)
                        {
                            await pauseTokeSource.Token.WaitWhilePausedAsync(); // Wait if paused.

                            // Check for cancellation.
                            if (tokenCancel.Token.IsCancellationRequested)
                                tokenCancel.Token.ThrowIfCancellationRequested();

                            if (string.IsNullOrEmpty(xlRange))
                            {
                                xlRange = "greycolor";
                                worksheet1.Range[worksheet1.Cells[totalRowsSheet1, 1], worksheet1.Cells[totalRowsSheet1, 6]].Interior.Color = System.Drawing.ColorTranslator.ToOle(System.Drawing.ColorTranslator.FromHtml("#D9D9D9"));  // Grey cell
                            }
                            else
                            {
                                xlRange = string.Empty;
                            }
                            worksheet1.Cells[totalRowsSheet1, 2] = string.Format("{0}", item.Name);
                            totalRowsSheet1++;
                        }
                    }
                    //
                    totalRowsSheet1 = rowHeaderStartSheet1;
                    totalRowsSheet1++;
                    worksheet1.Cells[totalRowsSheet1, 3] = "User(s):";
                    totalRowsSheet1++;
                    if (this.Header.Filter.Users != null)
                    {
                        xlRange = string.Empty;
                        foreach (var item in this.Header.Filter.Users)
                        {
                            await pauseTokeSource.Token.WaitWhilePausedAsync(); // Wait if paused.

                            // Check for cancellation.
                            if (tokenCancel.Token.IsCancellationRequested)
                                tokenCancel.Token.ThrowIfCancellationRequested();

                            if (string.IsNullOrEmpty(xlRange))
                            {
                                xlRange = "greycolor";
                                worksheet1.Range[worksheet1.Cells[totalRowsSheet1, 1], worksheet1.Cells[totalRowsSheet1, 6]].Interior.Color = System.Drawing.ColorTranslator.ToOle(System.Drawing.ColorTranslator.FromHtml("#D9D9D9"));  // Grey cell
                            }
                            else
                            {
                                xlRange = string.Empty;
                            }
                            // Users are written as "LastName, FirstName" in a single cell; the
                            // comma has no special meaning in Excel.
                            worksheet1.Cells[totalRowsSheet1, 3] = string.Format("{0}, {1}", item.LastName, item.FirstName);
                            totalRowsSheet1++;
                        }
                    }
                    //
                    totalRowsSheet1 = rowHeaderStartSheet1;
                    totalRowsSheet1++;
                    worksheet1.Cells[totalRowsSheet1, 4] = "Person(s):";
                    totalRowsSheet1++;
                    if (this.Header.Filter.Persons != null)
                    {
                        xlRange = string.Empty;
                        foreach (var item in this.Header.Filter.Persons)
                        {
                            await pauseTokeSource.Token.WaitWhilePausedAsync(); // Wait if paused.

                            // Check for cancellation.
                            if (tokenCancel.Token.IsCancellationRequested)
                                tokenCancel.Token.ThrowIfCancellationRequested();

                            if (string.IsNullOrEmpty(xlRange))
                            {
                                xlRange = "greycolor";
                                worksheet1.Range[worksheet1.Cells[totalRowsSheet1, 1], worksheet1.Cells[totalRowsSheet1, 6]].Interior.Color = System.Drawing.ColorTranslator.ToOle(System.Drawing.ColorTranslator.FromHtml("#D9D9D9"));  // Grey cell
                            }
                            else
                            {
                                xlRange = string.Empty;
                            }
                            worksheet1.Cells[totalRowsSheet1, 4] = string.Format("{0}", item.Name);
                            totalRowsSheet1++;
                        }
                    }
                    //
                    totalRowsSheet1 = rowHeaderStartSheet1;
                    totalRowsSheet1++;
                    // Filter Actions use column 6, while Encounters, written next, use column 5.
                    worksheet1.Cells[totalRowsSheet1, 6] = "Filter Actions:";
                    totalRowsSheet1++;
                    if (this.Header.Filter.Actions != null)
                    {
                        xlRange = string.Empty;
                        foreach (var item in this.Header.Filter.Actions)
                        {
                            await pauseTokeSource.Token.WaitWhilePausedAsync(); // Wait if paused.

                            // Check for cancellation.
                            if (tokenCancel.Token.IsCancellationRequested)
                                tokenCancel.Token.ThrowIfCancellationRequested();

                            if (string.IsNullOrEmpty(xlRange))
                            {
                                xlRange = "greycolor";
                                worksheet1.Range[worksheet1.Cells[totalRowsSheet1, 1], worksheet1.Cells[totalRowsSheet1, 6]].Interior.Color = System.Drawing.ColorTranslator.ToOle(System.Drawing.ColorTranslator.FromHtml("#D9D9D9"));  // Grey cell
                            }
                            else
                            {
                                xlRange = string.Empty;
                            }
                            worksheet1.Cells[totalRowsSheet1, 6] = string.Format("{0}", item.ToString());
                            totalRowsSheet1++;
                        }
                    }
                    //
                    totalRowsSheet1 = rowHeaderStartSheet1;
                    totalRowsSheet1++;
                    worksheet1.Cells[totalRowsSheet1, 5] = "Encounter(s):";
                    totalRowsSheet1++;
                    if (this.Header.Filter.Encounters != null)
                    {
                        xlRange = string.Empty;
                        foreach (var item in this.Header.Filter.Encounters)
                        {
                            await pauseTokeSource.Token.WaitWhilePausedAsync(); // Wait if paused.

                            // Check for cancellation.
                            if (tokenCancel.Token.IsCancellationRequested)
                                tokenCancel.Token.ThrowIfCancellationRequested();

                            if (string.IsNullOrEmpty(xlRange))
                            {
                                xlRange = "greycolor";
                                // This shading covers columns 1 to 5 only; the other lists shade
                                // through column 6.
                                worksheet1.Range[worksheet1.Cells[totalRowsSheet1, 1], worksheet1.Cells[totalRowsSheet1, 5]].Interior.Color = System.Drawing.ColorTranslator.ToOle(System.Drawing.ColorTranslator.FromHtml("#D9D9D9"));  // Grey cell
                            }
                            else
                            {
                                xlRange = string.Empty;
                            }
                            worksheet1.Cells[totalRowsSheet1, 5] = string.Format("{0}", item.EncounterNumber);
                            totalRowsSheet1++;
                        }
                    }

                    // Freeze, and ensure header is visible when scrolling!
                    lock (activeWindowLock)
                    {
                    // Activate and ActiveWindow act on the one Excel window shared by both tasks,
                    // so the lock keeps each sheet's activate, freeze and filter steps together
                    // without the other task switching sheets in between.
                    worksheet1.Activate();
                    worksheet1.Application.ActiveWindow.SplitRow = 1; // < - your header
                    worksheet1.Application.ActiveWindow.FreezePanes = true;

                    // Data and filtered headers
                    headerRange = (Range)worksheet1.Rows[rowHeaderStartSheet1 + 1, Type.Missing];
                    headerRange.Font.Bold = true;
                    headerRange.Font.Size = 12;
                    headerRange.Activate();
                    headerRange.Select();
                    headerRange.AutoFilter(1, Type.Missing, XlAutoFilterOperator.xlAnd, Type.Missing, true);
                    }


                    // Autofit.
                    worksheet1.Columns.AutoFit();
                }, tokenCancel.Token);

                // Fills the data sheet: logo and title on row 1, a subtitle on row 2, column
                // titles on row 4 and one event per row from row 5, written to Excel in one block.
                var worksheet2Task = Task.Run(async () =>
                {
                    var pauseToken = pauseTokeSource.Token;
                    await pauseToken.WaitWhilePausedAsync(); // Wait if paused.

                    // Check for cancellation.
                    if (tokenCancel.Token.IsCancellationRequested)
                        tokenCancel.Token.ThrowIfCancellationRequested();

                    // =======
                    // Sheet 2
                    // =======
                    worksheet2.Name = "Audit Report Data";

                    var totalRows = 1;
                    var alignPictureLeft = System.Drawing.ColorTranslator.FromHtml("#00B0F0"); // Blue
                    var alignPictureColor = System.Drawing.ColorTranslator.FromHtml("#D9D9D9"); // Gray

                    var totalColumns = 2;
                    // Columns 1 and 2 of row 1 stay unmerged and black and take the pasted logo;
                    // the title is merged across columns 3 to 15.
                    Range headerRange = worksheet2.Range[worksheet2.Cells[totalRows, 1], worksheet2.Cells[totalRows, totalColumns]];

                    headerRange.Interior.Color = System.Drawing.ColorTranslator.ToOle(System.Drawing.Color.Black);

                    worksheet2.Paste(headerRange, galranologoImageWS2);

                    totalColumns = ws2totalColumns;
                    headerRange = worksheet2.Range[worksheet2.Cells[totalRows, 3], worksheet2.Cells[totalRows, totalColumns]];
                    headerRange.Merge(Type.Missing);
                    headerRange.Interior.Color = System.Drawing.ColorTranslator.ToOle(System.Drawing.Color.Black);
                    headerRange.Font.Color = alignPictureLeft; //Blue WS2
                    headerRange.Font.Bold = false;
                    headerRange.Font.Size = 30;
                    headerRange.Font.Name = "Segoe UI";
                    headerRange.HorizontalAlignment = XlHAlign.xlHAlignLeft;

                    // Formatting header.

                    totalRows = 1;
                    // Row 1 column 3 is the top-left cell of the merged title range, so the text
                    // fills the merged area.
                    worksheet2.Cells[totalRows, 3] = "Advanced Audit Report";

                    // Formatting header.
                    worksheet2.Range[worksheet2.Cells[totalRows, 1], worksheet2.Cells[totalRows, 3]].Font.Size = 26;
                    // 
                    totalRows++;
                    // Row 2 is merged across all 15 columns and painted gray; row 3 stays empty.
                    worksheet2.Cells[totalRows, 1] = "Audit Report Data";

                    // Formatting header.
                    headerRange = worksheet2.Range[worksheet2.Cells[totalRows, 1], worksheet2.Cells[totalRows, totalColumns]];
                    headerRange.Interior.Color = System.Drawing.ColorTranslator.ToOle(alignPictureColor);
                    headerRange.Font.Size = 16;
                    headerRange.Font.Name = "Segoe UI";
                    headerRange.Merge(Type.Missing);

                    // Headers
                    totalRows += 2;
                    // Column titles on row 4; their order must match the order of values placed in
                    // each row of obj below.
                    worksheet2.Cells[totalRows, 1] = "User";
                    worksheet2.Cells[totalRows, 2] = "Category";
                    worksheet2.Cells[totalRows, 3] = "Action";
                    worksheet2.Cells[totalRows, 4] = "ActionType";
                    worksheet2.Cells[totalRows, 5] = "TimeStamp";
                    worksheet2.Cells[totalRows, 6] = "TimeZone";
                    worksheet2.Cells[totalRows, 7] = "PersonName";
                    worksheet2.Cells[totalRows, 8] = "EnterpriseName";
                    worksheet2.Cells[totalRows, 9] = "PracticeName";
                    worksheet2.Cells[totalRows, 10] = "StationId";
                    worksheet2.Cells[totalRows, 11] = "ApplicationId";
                    worksheet2.Cells[totalRows, 12] = "EventMessage";
                    worksheet2.Cells[totalRows, 13] = "IsRecordTampered";
                    worksheet2.Cells[totalRows, 14] = "DataTrailCount";
                    worksheet2.Cells[totalRows, 15] = "AuditDetails";

                    // Formatting header.
                    headerRange = worksheet2.Range[worksheet2.Cells[totalRows, 1], worksheet2.Cells[totalRows, ws2totalColumns]];
                    headerRange.Interior.Color = System.Drawing.ColorTranslator.ToOle(alignPictureLeft);
                    headerRange.Font.Size = 12;
                    headerRange.Font.Color = System.Drawing.Color.White;
                    headerRange.Font.Name = "Segoe UI";
                    headerRange.BorderAround(DataGridLineStyle.Solid, XlBorderWeight.xlMedium, XlColorIndex.xlColorIndexAutomatic, System.Drawing.Color.Black);

                    // Freeze, and ensure header is visible when scrolling!
                    lock (activeWindowLock)
                    {
                    worksheet2.Activate();
                    worksheet2.Application.ActiveWindow.SplitRow = 1; // < - your header
                    worksheet2.Application.ActiveWindow.FreezePanes = true;

                    // Data and filtered headers
                    headerRange = (Range)worksheet2.Rows[totalRows, Type.Missing];
                    headerRange.Font.Bold = true;
                    headerRange.Font.Size = 12;
                    headerRange.Activate();
                    headerRange.Select();
                    headerRange.AutoFilter(1, Type.Missing, XlAutoFilterOperator.xlAnd, Type.Missing, true);
                    }

                    // Autofit.
                    worksheet2.Columns.AutoFit();

                    // Banding flag for the data rows, starting with the first row shaded.
                    var xlRange = string.Empty;

                    // Moves to row 5, the first data row.
                    totalRows++;

                    // Export data
                    if (results.AuditEvents != null)
                    {
                        // Prepare all rows for export.
                        var cnt = 0;
                        // All cell values are gathered into one two-dimensional array with a row
                        // per event and 15 columns, then written with a single Value2 assignment
                        // instead of one COM call per cell. Example: three events fill rows 5 to
                        // 7, columns 1 to 15.
                        var obj = new object[results.AuditEvents.Count(), 15];

                        // Create one big range.
                        Range fromRange = (Range)worksheet2.Cells[totalRows, 1];
                        // The last row is the first data row plus the event count minus one, so
                        // the range matches the array's dimensions exactly.
                        Range toRange = (Range)worksheet2.Cells[totalRows + results.AuditEvents.Count() - 1, 15];
                        Range cRange = worksheet2.Range[fromRange, toRange];

                        foreach (var ave in results.AuditEvents)
                        {
                            await pauseTokeSource.Token.WaitWhilePausedAsync(); // Wait if paused.

                            // Check for cancellation.
                            if (tokenCancel.Token.IsCancellationRequested)
                                tokenCancel.Token.ThrowIfCancellationRequested();

                            // Column index within the current array row, stepped after each value
                            // from 0 to 14.
                            var cols = 0;
                            if (string.IsNullOrEmpty(xlRange))
                            {
                                xlRange = "greycolor";
                                // Shading is set cell range by cell range per row, while values
                                // wait for the bulk write; with three events rows 5 and 7 are
                                // shaded.
                                worksheet2.Range[worksheet2.Cells[totalRows + cnt, 1], worksheet2.Cells[totalRows + cnt, ws2totalColumns]].Interior.Color = System.Drawing.ColorTranslator.ToOle(System.Drawing.ColorTranslator.FromHtml("#D9D9D9"));  // Grey cell
                            }
                            else
                            {
                                xlRange = string.Empty;
                            }
                            //0
                            obj[cnt, cols] = string.Format("{0}", AuditViewControl.GetFullName(ave.CreatedByUserFirstName, ave.CreatedByUserLastName, ""));
                            // Every value is turned into a string with string.Format, so Excel
                            // receives text for each cell.
                            cols++;
                            //1                      
                            obj[cnt, cols] = string.Format("{0}", Utilities.SpaceSentence(ave.CategoryId.ToString())); cols++;
                            //2                     
                            obj[cnt, cols] = string.Format("{0}", AuditLog.GetHumanReadableAction(ave.ActionId.ToString())); cols++;
                            //3                      
                            obj[cnt, cols] = string.Format("{0}", ave.ActionType.HasValue ? ave.ActionType.ToString() : string.Empty); cols++;
                            //4                      
                            obj[cnt, cols] = string.Format("{0}", ave.EventTimestamp.ToString()); cols++;                
                            // Sets the date display format on this row's TimeStamp cell; the value
                            // itself is the timestamp's current-culture string.
                            worksheet2.Cells[(totalRows + cnt), 5].NumberFormat = "m/d/yyyy h:mm:ss AM/PM";
                            //5                     
                            obj[cnt, cols] = string.Format("{0}", ave.Timezone); cols++;
                            //6                     
                            obj[cnt, cols] = string.Format("{0}", AuditViewControl.GetFullName(ave.PersonFirstName, ave.PersonLastName, "")); cols++;
                            //7                      
                            obj[cnt, cols] = string.Format("{0}", ave.EnterpriseName); cols++;
                            //8                      
                            obj[cnt, cols] = string.Format("{0}", ave.PracticeName); cols++;
                            //9                     
                            obj[cnt, cols] = string.Format("{0}", ave.StationId); cols++;
                            //10                     
                            obj[cnt, cols] = string.Format("{0}", ave.SourceProductDescription); cols++;
                            //11                     
                            obj[cnt, cols] = string.Format("{0}", ave.EventMessage); cols++;
                            //12                     
                            obj[cnt, cols] = string.Format("{0}", ave.IsTampered == true ? "TRUE" : "FALSE"); cols++;
                            //13                      
                            obj[cnt, cols] = string.Format("{0}", ave.DataTrailCount); cols++;
                            //14                      
                            obj[cnt, cols] = string.Format("{0}", ave.AuditDetails); cols++;

                            // Advances to the next array row; after the loop it equals the event
                            // count.
                            cnt++;
                        }

                        // Send obj an array to Excel.
                        cRange.Value2 = obj;
                    }

                    // Resizes each of the 15 columns again now that data is present, since the
                    // AutoFit above ran before any data rows were written.
                    for (int i = 1; i <= ws2totalColumns; i++)
                    {
                        ((Range)worksheet2.Cells[1, i]).EntireColumn.AutoFit();
                    }

                }, tokenCancel.Token);

                // The callback runs when cancellation is requested and shows a cancel message; the
                // finally block closes it with CloseWaitMessage.
                var cancellationToken = tokenCancel.Token;
                cancellationToken.Register(() =>
                    Utilities.ShowWaitMessage("Canceling Excel Export...", true));

                // WhenAll finishes only when both tasks have ended, so Excel is never quit below
                // while one of them is still writing; it then throws the first task's exception,
                // if any.
                await Task.WhenAll(worksheet1Task, worksheet2Task);


                ((Microsoft.Office.Interop.Excel.Worksheet)workbook.Sheets["Sheet1"]).Delete(); // Remove this sheet.

                // Saving file to the disk.
                using (SaveFileDialog saveFileDialog1 = new SaveFileDialog())
                {
                    // FilterIndex 3 selects the third entry, "All Excel Files", when the dialog
                    // opens.
                    saveFileDialog1.Filter = "Excel 97-2003 WorkBook|*.xls|Excel WorkBook|*.xlsx|All Excel Files|*.xls;*.xlsx";
                    saveFileDialog1.FilterIndex = 3;
                    saveFileDialog1.RestoreDirectory = true;
                    saveFileDialog1.Title = "Save Advanced Audit Report to Excel File";
                    // The format adds year through milliseconds and then the AM/PM designator to
                    // the default file name.
                    saveFileDialog1.FileName = string.Format("{0}-{1}",
                        "Advanced Audit Report", DateTime.Now.ToString("yyyyMMddHHmmssffftt"));
                    // Starts a second Excel instance just to read its version and pick ".xlsx" or
                    // ".xls".
                    saveFileDialog1.DefaultExt = GetExcelExtension();

                    // On cancel, DisplayAlerts is turned off so closing Excel raises no prompts;
                    // the finally block still runs.
                    if (saveFileDialog1.ShowDialog() != System.Windows.Forms.DialogResult.OK)
                    {
                        app.DisplayAlerts = false;
                        return false;
                    }

                    // WorkbookBase.SaveAs Method (System.String, Microsoft.Office.Interop.Excel.XlFileFormat,
                    // System.Object, System.Object, System.Object, System.Object,
                    // Microsoft.Office.Interop.Excel.XlSaveAsAccessMode, System.Object, System.Object,
                    // System.Object, System.Object, System.Object)
                    // A .xls name gets the 97-2003 format only from Excel 2007 and later (default
                    // extension .xlsx); earlier Excel saves .xls by default and knows no such format.
                    workbook.SaveAs(saveFileDialog1.FileName,
                        saveFileDialog1.FileName.EndsWith(".xls", StringComparison.OrdinalIgnoreCase) && saveFileDialog1.DefaultExt.EndsWith("xlsx") ? (object)XlFileFormat.xlExcel8 : Type.Missing,
                        Type.Missing, Type.Missing, Type.Missing,
                        Type.Missing, XlSaveAsAccessMode.xlExclusive, Type.Missing, Type.Missing, Type.Missing, Type.Missing, Type.Missing);
                    // The finally block runs after this return, quitting Excel and releasing the
                    // COM objects.
                    return true;
                }
            }
            catch (OperationCanceledException taskEx)
            {
                // Cancellation passes to the caller as OperationCanceledException, not wrapped
                // like other failures.
                throw taskEx; // Cancellation logic here
            }
            catch (Exception exe)
            {
                // Any other failure, including one from inside either task, is wrapped with the
                // original as inner exception.
                throw new Exception("Fail to save audit report to excel file", exe);
            }
            finally
            {
                // Marking the workbook saved means Quit does not ask to save it, whether or not
                // SaveAs ran.
                app.ActiveWorkbook.Saved = true;
                Utilities.CloseWaitMessage();
                app.Quit();
                // Each COM object is released so the Excel process can exit; worksheets may still
                // be null if a failure came before they were added.
                Marshal.ReleaseComObject(app);
                Marshal.ReleaseComObject(workbook);

                if (worksheet1 != null)
                    Marshal.ReleaseComObject(worksheet1);

                if (worksheet2 != null)
                    Marshal.ReleaseComObject(worksheet2);

                // Collecting and waiting for finalizers clears any remaining runtime wrappers
                // around COM objects, which would otherwise keep the Excel process alive.
                GC.Collect();
                GC.WaitForPendingFinalizers();
            }
        }

        /// <summary>
        /// Returns ".xlsx" when the installed Excel reports a version number above 11 and ".xls"
        /// otherwise, including when the version text does not parse as a decimal.
        /// </summary>
        private string GetExcelExtension()
        {
            var version = string.Empty;

            var myExcelObj = new Microsoft.Office.Interop.Excel.Application();
            version = myExcelObj.Version;
            // This second Excel is only asked its version: it is quit and released at once, as the
            // export's own Excel is in its finally block.
            myExcelObj.Quit();
            Marshal.ReleaseComObject(myExcelObj);

            decimal number;
            // Example: a version of "16.0" parses to 16, which is above 11, so ".xlsx"; "11.0"
            // gives 11, not above 11, so ".xls".
            if (decimal.TryParse(version, out number) && number > 11)
            {
                return ".xlsx";
            }
            else
            {
                return ".xls";
            }
        }

        /// <summary>
        /// Created file with report data
        /// </summary>
        /// <param name="reportResult"></param>
        /// <returns></returns>
        private string CreateReportFile(AuditReportResult reportResult)
        {
            // Writes the XML report by hand: a prolog and stylesheet reference, the serialized
            // header, one serialized element per event and a closing tag, then writes
            // audit_report.xsl beside it.
            try
            {
                // Returns an empty path for null input without showing the wait message.
                if (reportResult == null)
                    return string.Empty;

                Utilities.ShowWaitMessage("Generating Report...", true);

                // Creat the report xml file.
                _sReportFile = GlobalSettings.WorkingDirectory + "\\" + Guid.NewGuid() + ".xml";

                Logger.Info("Creating Report XML file at: " + _sReportFile);
                // The name is a new GUID, so a clash is unlikely, but FileMode.CreateNew below
                // throws if the file exists, hence the delete first.
                if (File.Exists(_sReportFile))
                    File.Delete(_sReportFile);

                using (FileStream fs = File.Open(_sReportFile, FileMode.CreateNew, FileAccess.Write))
                {
                    // The stylesheet reference is relative, so audit_report.xsl must sit in the
                    // same directory as the XML file, which is where it is written below.
                    var sContent = "<?xml version=\"1.0\"?>\n" +
                                   "<?xml-stylesheet type=\"text/xsl\" href=\"audit_report.xsl\"?>\n" +
                                   "<report>";
                    var info = Encoding.ASCII.GetBytes(sContent);
                    fs.Write(info, 0, info.Length);

                    // Sets the header's time and hash before it is serialized, so the report shows
                    // this generation time and the result's hash.
                    Header.GeneratedTime = DateTime.Now;
                    Header.HashCode = reportResult.ReportHash;

                    //Add report header
                    info = Utilities.SerializeData(Header, Header.GetType());
                    fs.Write(info, 0, info.Length);
                    int count = 0;
                    // Events are streamed to the file one at a time as they are converted, rather
                    // than built into one document in memory first.
                    foreach (AuditEvent aEvent in reportResult.AuditEvents)
                    {
                        PreviewAuditReport previewAudit = Utilities.ConvertToPreviewAuditReport(aEvent);
                        byte[] bResult = Utilities.SerializeData(previewAudit, previewAudit.GetType());
                        fs.Write(bResult, 0, bResult.Length);

                        // Post-increment tests the count before adding one, so DoEvents runs
                        // before the 1st, 101st, 201st and so on event, letting the UI redraw
                        // during long writes.
                        if (count++ % 100 == 0)
                        {
                            System.Windows.Forms.Application.DoEvents();
                        }
                    }
                    // Closes the root element opened in the prolog, keeping the file well-formed
                    // XML.
                    sContent = "\n</report>";
                    info = Encoding.ASCII.GetBytes(sContent);
                    fs.Write(info, 0, info.Length);
                    fs.Close();

                    //Create the report xsl. 
                    deleteXSL_Template();

                    // File.OpenWrite does not truncate an existing file, so the deletion just
                    // before it keeps a longer older stylesheet from leaving stray bytes at the
                    // end.
                    using (FileStream fsx = File.OpenWrite(GlobalSettings.WorkingDirectory + "\\" + "audit_report.xsl"))
                    {
                        var info1 = Encoding.ASCII.GetBytes(Properties.Resources.audit_report_xsl);
                        fsx.Write(info1, 0, info1.Length);
                        fsx.Close();
                    }

                    // The wait message is closed on success here and in the catch on failure.
                    Utilities.CloseWaitMessage();

                    // Returns from inside the using block; the stream was already closed above,
                    // and the extra dispose is harmless.
                    return _sReportFile;
                }
            }
            catch (Exception ex)
            {
                Utilities.CloseWaitMessage();
                throw new Exception("Failed to create temp report file.", ex);
            }
        }

        /// <summary>
        /// Deletes audit_report.xsl from the working directory if it is there; it is public, so
        /// callers can remove the stylesheet after a preview.
        /// </summary>
        public void deleteXSL_Template()
        {
            if (File.Exists(GlobalSettings.WorkingDirectory + "\\" + "audit_report.xsl"))
                File.Delete(GlobalSettings.WorkingDirectory + "\\" + "audit_report.xsl");
        }

        /// <summary>
        /// Report header with generation data and the filter used; all exports, previews and prints
        /// read it and must have it set first, and HTML export and CreateReportFile change its time
        /// and hash.
        /// </summary>
        public ReportInfoData Header
        {
            get { return _header; }
            set { _header = value; }
        }
    }

    #endregion
}
