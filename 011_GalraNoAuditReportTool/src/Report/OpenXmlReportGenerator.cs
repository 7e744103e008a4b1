/*
 * Builds a two-sheet .xlsx audit report with the Open XML SDK in a temporary file, then moves it
 * to a path the user picks in a save dialog. ExportToExcelAsync creates the workbook and its
 * stylesheet, starts one builder task per worksheet, waits for both, then registers the sheets and
 * anchors a logo on each. Each builder freezes the top row first, appends rows in ascending row
 * order, and sizes columns from the longest cell text. Cell styles are plain positions in the cell
 * format list that CreateAuditReportStylesheet builds, so a style change must be made on both
 * sides together.
 */
using DocumentFormat.OpenXml;
using DocumentFormat.OpenXml.Drawing.Spreadsheet;
using DocumentFormat.OpenXml.Packaging;
using DocumentFormat.OpenXml.Spreadsheet;
using GalraNo.AuditReportTool.Common;
using GalraNo.AuditReportTool.Controls;
using GalraNo.AuditReportTool.Model.AuditReport;
using GalraNo.Audit.Client;
using GalraNo.Contract.Audit.Reporting;
using GalraNo.Contract.Audit.Common;
using GalraNo.Epm.Components.Images;
using System;
using System.Collections.Generic;
using System.Drawing.Imaging;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Threading;
using System.Threading.Tasks;
using System.Windows.Forms;
using static GalraNo.Epm.Components.Images.MITAREXImages;
using Practice = GalraNo.AuditReportTool.Common.Practice;
using AuditReportResult = GalraNo.AuditReportTool.Common.AuditReportResult;

namespace GalraNo.AuditReportTool.Report
{
    /// <summary>
    /// Holds no fields; every method works only on the parts and elements passed to it, so nothing
    /// carries over from one export to the next.
    /// </summary>
    public class OpenXmlReportGenerator
    {
        /// <summary>
        /// Exports an audit report to an Excel file using the Open XML SDK.
        /// </summary>
        /// <param name="results">The results to export.</param>
        /// <param name="header">The header data for the Excel file.</param>
        /// <param name="tokenCancel">The cancellation token source.</param>
        /// <param name="pauseTokeSource">The pause token source.</param>
        /// <returns>True if the export was successful, false otherwise.</returns>
        public async Task<bool> ExportToExcelAsync(AuditReportResult results, ReportInfoData header, CancellationTokenSource tokenCancel, PauseTokenSource pauseTokeSource)
        {
            // The GUID keeps exports from colliding in the shared temp directory; the file stays
            // there only until it is moved or the finally block removes it.
            string tempFileName = "Temp" + Guid.NewGuid().ToString() + ".xlsx";
            string tempFileDirectory = Path.GetTempPath();
            string tempFilePath = Path.Combine(tempFileDirectory, tempFileName);

            // Create a new spreadsheet document
            try
            {
                // Disposing the document at the end of this block writes and closes the package;
                // the move to the user's path comes after the block, so it always sees a complete,
                // closed file.
                using (SpreadsheetDocument spreadsheetDocument = SpreadsheetDocument.Create(tempFilePath, SpreadsheetDocumentType.Workbook))
                {
                    // Add a new workbook part to the document
                    WorkbookPart workbookPart = spreadsheetDocument.AddWorkbookPart();
                    workbookPart.Workbook = new Workbook();

                    // Both worksheet parts exist before any Sheet entry is built, so their
                    // relationship ids can be read for the Id values below.
                    WorksheetPart worksheetPart1 = workbookPart.AddNewPart<WorksheetPart>();
                    worksheetPart1.Worksheet = new Worksheet(new SheetData());
                    WorksheetPart worksheetPart2 = workbookPart.AddNewPart<WorksheetPart>();
                    worksheetPart2.Worksheet = new Worksheet(new SheetData());
                    // The stylesheet is created before any rows; every StyleIndex the builders
                    // write is a position in the CellFormats list made there.
                    CreateAuditReportStylesheet(workbookPart);
                    // Create the sheets and append them to the Sheets collection
                    Sheet sheet1 = new Sheet()
                    {
                        Id = spreadsheetDocument.WorkbookPart.GetIdOfPart(worksheetPart1),
                        SheetId = 1,
                        Name = "Audit Report Filter Information"
                    };

                    // SheetId must be unique within the workbook, and Id is the relationship id
                    // that links the entry to its worksheet part.
                    Sheet sheet2 = new Sheet()
                    {
                        Id = spreadsheetDocument.WorkbookPart.GetIdOfPart(worksheetPart2),
                        SheetId = 2,
                        Name = "Audit Report Data"
                    };

                    // Both builders start here, and each runs synchronously until its pause wait.
                    // Each writes only to its own worksheet part, so they share no document state
                    // besides the inputs they read.
                    Task task1 = CreateWorksheet1Async(worksheetPart1, results, header, tokenCancel, pauseTokeSource);
                    Task task2 = CreateWorksheet2Async(worksheetPart2, results, tokenCancel, pauseTokeSource);


                    CancellationToken token = tokenCancel.Token;
                    // If cancellation was already requested, Register runs the callback at once;
                    // otherwise the message appears when Cancel is called. A cancelled builder
                    // throws OperationCanceledException, which Task.WhenAll rethrows out of this
                    // method after the document is disposed and the finally block has removed the
                    // temp file.
                    token.Register(() => { Utilities.ShowWaitMessage("Canceling Excel Export...", true); });
                    await Task.WhenAll(task1, task2);


                    // The Sheets list is added only after both builders finish, so a cancelled or
                    // failed export never registers sheets. The order of the appends sets the tab
                    // order, with the filter information first.
                    Sheets sheets = spreadsheetDocument.WorkbookPart.Workbook.AppendChild(new Sheets());

                    sheets.Append(sheet1);
                    sheets.Append(sheet2);
                    // One logo bitmap is loaded and embedded in both sheets; it is disposed only
                    // after both JPEG copies are written into their image parts.
                    using (System.Drawing.Image reportLogoImage = MITAREXImages.LoadImageBitmap(BitmapType.AuditReportToolIconLarge32))
                    {
                        // Drawings are added after the builders finish, so the Drawing reference
                        // lands after SheetData, AutoFilter and MergeCells, the order the
                        // worksheet schema requires.
                        AddImageToExcel(worksheetPart1, reportLogoImage);
                        AddImageToExcel(worksheetPart2, reportLogoImage);
                    }
                }
                // Returns false when the user dismisses the dialog; the temp file is then still
                // present and is deleted below.
                return SaveFileToUserSelectedLocation(tempFilePath);
            }
            finally
            {
                // Runs on success, on a dismissed dialog and on exceptions alike. After a
                // successful move the temp path no longer exists, so nothing is deleted.
                if(File.Exists(tempFilePath)) File.Delete(tempFilePath);
            }
        }

        /// <summary>
        /// Creates the first worksheet of the Excel report.
        /// </summary>
        /// <param name="worksheetPart">The worksheet part of the first worksheet.</param>
        /// <param name="results">The results to include in the report.</param>
        /// <param name="header">The header data for the report.</param>
        /// <param name="tokenCancel">The cancellation token source.</param>
        /// <param name="pauseTokeSource">The pause token source.</param>
        /// <returns>A task representing the asynchronous operation.</returns>
        private async Task CreateWorksheet1Async(WorksheetPart worksheetPart, AuditReportResult results, ReportInfoData header, CancellationTokenSource tokenCancel, PauseTokenSource pauseTokeSource)
        {
            // Called first so SheetViews sits at index 0; SetColumnWidths later inserts Columns at
            // index 1, which places it between SheetViews and SheetData only because of this. Row
            // 1 stays frozen, and row 13, the filter title row, is the initial selection.
            CreateFrozenPane(worksheetPart.Worksheet, "A2", "A13", "A13:XFF13");

            // Building waits here while the pause source is paused. Cancellation is checked once,
            // right after the wait, and the rest of the sheet is built without further checks.
            await pauseTokeSource.Token.WaitWhilePausedAsync();
            if (tokenCancel.Token.IsCancellationRequested)
            {
                tokenCancel.Token.ThrowIfCancellationRequested();
            }

            // Filter buttons cover A13:F13, the six filter title columns. The AutoFilter is
            // appended before CreateHeader adds MergeCells, which keeps those two elements in
            // schema order.
            AddAutoFilterToWorksheet(worksheetPart, 6, 13);


            // Row 1 holds the title in style 3 (26-point cyan text on black, centered) merged over
            // A1:F1; row 2 holds the subtitle in style 2 (16-point text on grey) merged over
            // A2:F2.
            CreateHeader("Advanced Audit Report", 1, 1, "A1:F1", worksheetPart, 3);
            CreateHeader("Report Filter Information", 1, 2, "A2:F2", worksheetPart, 2);

            // Summary rows 4 to 11 go in before filter rows 13 onward. Rows are appended, not
            // sorted, so this call order keeps RowIndex ascending.
            CreateSheetOneReportSummary(results, header, worksheetPart);

            CreateReportFilterDataRows(header, worksheetPart);

            SheetData sheetData = worksheetPart.Worksheet.GetFirstChild<SheetData>();
            // Widths are measured after every row exists, so the longest value in each column
            // counts.
            Dictionary<int, int> columnMaxWidths = GetMaxCharacterWidth(sheetData);

            SetColumnWidths(worksheetPart, columnMaxWidths);
        }

        /// <summary>
        /// Creates the second worksheet of the Excel report.
        /// </summary>
        /// <param name="worksheetPart">The worksheet part of the second worksheet.</param>
        /// <param name="results">The results to include in the report.</param>
        /// <param name="tokenCancel">The cancellation token source.</param>
        /// <param name="pauseTokeSource">The pause token source.</param>
        /// <returns>A task representing the asynchronous operation.</returns>
        private async Task CreateWorksheet2Async(WorksheetPart worksheetPart, AuditReportResult results, CancellationTokenSource tokenCancel, PauseTokenSource pauseTokeSource)
        {
            // Same one-row freeze as sheet one, with banner row 4 as the initial selection.
            CreateFrozenPane(worksheetPart.Worksheet, "A2", "A4", "A4:XFO4");

            await pauseTokeSource.Token.WaitWhilePausedAsync();
            if (tokenCancel.Token.IsCancellationRequested)
            {
                tokenCancel.Token.ThrowIfCancellationRequested();
            }

            // Filter buttons cover A4:O4, one per banner column.
            AddAutoFilterToWorksheet(worksheetPart, 15, 4);

            // The title starts at column C and is merged over C1:O1 in style 12, the left-aligned
            // twin of style 3. A1 and B1 get blank cells in the same style, and the logo anchored
            // at A1 is drawn over that corner.
            CreateHeader("Advanced Audit Report", 3, 1, "C1:O1", worksheetPart, 12);
            // The subtitle spans all fifteen data columns.
            CreateHeader("Audit Report Data", 1, 2, "A2:O2", worksheetPart, 2);

            // Row 4 holds the column names, so data rows start at row 5.
            CreateSheetTwoHeaderFilter(worksheetPart);

            CreateSheetTwoDataRows(results, worksheetPart);
            SheetData sheetData = worksheetPart.Worksheet.GetFirstChild<SheetData>();
            Dictionary<int, int> columnMaxWidths = GetMaxCharacterWidth(sheetData);

            SetColumnWidths(worksheetPart, columnMaxWidths);
        }

        /// <summary>
        /// Shows a save dialog and moves the finished temp file to the chosen path. If the dialog
        /// is not confirmed, it returns false and no file is touched.
        /// </summary>
        private bool SaveFileToUserSelectedLocation(string tempFilePath)
        {
            using (SaveFileDialog saveFileDialog = new SaveFileDialog())
            {
                saveFileDialog.Filter = "Excel WorkBook|*.xlsx|All Excel Files|*.xlsx";
                saveFileDialog.FilterIndex = 1;
                saveFileDialog.RestoreDirectory = true;
                saveFileDialog.Title = "Save Advanced Audit Report to Excel File";
                // The suggested name is the report title followed by a timestamp running from the
                // year down to milliseconds plus the AM/PM designator, so repeated exports suggest
                // different names.
                saveFileDialog.FileName = string.Format("{0}-{1}", "Advanced Audit Report", DateTime.Now.ToString("yyyyMMddHHmmssffftt"));
                saveFileDialog.DefaultExt = ".xlsx";

                DialogResult dialog = saveFileDialog.ShowDialog();
                if (dialog != DialogResult.OK)
                {
                    return false;
                }

                // File.Move throws when the destination exists, so a file the user agreed to
                // overwrite in the dialog is deleted first.
                if (File.Exists(saveFileDialog.FileName))
                {
                    File.Delete(saveFileDialog.FileName);
                }
                // The file is moved rather than copied, so the caller's cleanup finds no temp file
                // after success.
                File.Move(tempFilePath, saveFileDialog.FileName);
                return true;
            }
        }

        /// <summary>
        /// Replaces any existing sheet view with one that freezes a single row. VerticalSplit = 1
        /// freezes exactly one row whatever is passed. topLeftCell names the first cell of the
        /// scrolling pane, and activeCell with sequenceOfReferences sets the initial selection
        /// there. No columns are frozen.
        /// </summary>
        private void CreateFrozenPane(DocumentFormat.OpenXml.Spreadsheet.Worksheet worksheet, string topLeftCell, string activeCell, string sequenceOfReferences)
        {
            // Remove any existing SheetViews to avoid conflicts
            worksheet.RemoveAllChildren<SheetViews>();

            // Create the SheetViews element
            SheetViews sheetViews = new SheetViews();

            // Create a SheetView for the first visible sheet
            SheetView sheetView = new SheetView
            {
                TabSelected = true,
                WorkbookViewId = 0
            };

            // Add the Pane to freeze rows and columns
            Pane pane = new Pane
            {
                VerticalSplit = 1,
                TopLeftCell = topLeftCell,
                ActivePane = PaneValues.BottomLeft,
                State = PaneStateValues.FrozenSplit
            };

            // The selection belongs to the bottom-left pane, the scrolling area under the frozen
            // row. SequenceOfReferences takes a space-separated list of ranges; here it is a
            // single row range.
            Selection selection = new Selection()
            {
                Pane = PaneValues.BottomLeft,
                ActiveCell = activeCell,
                SequenceOfReferences = new ListValue<StringValue>() { InnerText = sequenceOfReferences }
            };

            // Add the Pane and Selection to the SheetView
            sheetView.Append(pane);
            sheetView.Append(selection);

            // Add the SheetView to the SheetViews
            sheetViews.Append(sheetView);

            // Insert SheetViews at the beginning of the Worksheet
            worksheet.InsertAt(sheetViews, 0);
        }

        /// <summary>
        /// Embeds the image as JPEG and anchors it, at its natural size, to the top-left corner of
        /// cell A1. A repeated call on the same sheet reuses its drawings part and stacks another
        /// picture with a new id.
        /// </summary>
        private void AddImageToExcel(WorksheetPart worksheetPart, System.Drawing.Image image)
        {
            // Reusing an existing drawings part keeps the worksheet to a single drawing
            // relationship.
            DrawingsPart drawingsPart = worksheetPart.DrawingsPart; // this must check to ensure drawingspart is null or not otherwise it will not work and throw invalid open or malform dom error 
            if (drawingsPart == null)
            {
                drawingsPart = worksheetPart.AddNewPart<DrawingsPart>();
            }
            // The worksheet holds one Drawing element that points at the part, so it is appended
            // only the first time.
            if (!worksheetPart.Worksheet.ChildElements.OfType<Drawing>().Any())
            {
                worksheetPart.Worksheet.Append(new Drawing
                {
                    Id = worksheetPart.GetIdOfPart(drawingsPart)
                });
            }
            if (drawingsPart.WorksheetDrawing == null)
            {
                drawingsPart.WorksheetDrawing = new WorksheetDrawing();
            }
            WorksheetDrawing worksheetDrawing = drawingsPart.WorksheetDrawing;
            // Each call adds a new image part, even when the same image is passed again.
            ImagePart imagePart = drawingsPart.AddImagePart(ImagePartType.Jpeg);
            using (MemoryStream stream = new MemoryStream())
            {
                image.Save(stream, ImageFormat.Jpeg);
                stream.Position = 0;
                imagePart.FeedData(stream);
            }

            // 914400 EMU per inch divided by dots per inch gives EMU per pixel. At 96 dpi that is
            // 9525, so a 32-pixel-wide image spans 304800 EMU. The cast truncates to whole EMU.
            long emuPerPixelX = (long)(914400f / image.HorizontalResolution);
            long emuPerPixelY = (long)(914400f / image.VerticalResolution);

            long picxture_width_emu = image.Width * emuPerPixelX;
            long picture_height_emu = image.Height * emuPerPixelY;
            int left_offset_pixel = 0;
            int top_offset_pixel = 0;
            // FromMarker column and row ids are zero-based, so these one-based values of 1 become
            // column 0, row 0, which is cell A1.
            int starting_column_index_in_excel = 1;
            int starting_row_index_in_excel = 1;
            // Picture ids must be unique within the drawing. The new id is one above the largest
            // existing id, or 1 for an empty drawing, so each sheet's first logo gets id 1.
            uint image_id = (worksheetDrawing.Descendants<NonVisualDrawingProperties>().Any()) ?
            (worksheetDrawing.Descendants<NonVisualDrawingProperties>().Max(p => (uint)p.Id) + 1) : 1U;

            // A OneCellAnchor fixes only the top-left corner to a cell and takes its size from
            // Extent, so the picture keeps its size when columns change. Transform2D repeats the
            // same size, Blip.Embed points at the image part's relationship id, and ClientData
            // closes the anchor.
            worksheetDrawing.Append(new OneCellAnchor(
                        new DocumentFormat.OpenXml.Drawing.Spreadsheet.FromMarker
                        {
                            ColumnId = new ColumnId((starting_column_index_in_excel - 1).ToString()),
                            RowId = new RowId((starting_row_index_in_excel - 1).ToString()),
                            ColumnOffset = new ColumnOffset(left_offset_pixel.ToString()),
                            RowOffset = new RowOffset(top_offset_pixel.ToString())
                        },
                        new Extent { Cx = picxture_width_emu, Cy = picture_height_emu },
                        new DocumentFormat.OpenXml.Drawing.Spreadsheet.Picture
                        {
                            NonVisualPictureProperties = new NonVisualPictureProperties
                            {
                                NonVisualDrawingProperties = new NonVisualDrawingProperties
                                {
                                    Id = image_id,
                                    Name = $"Picture {image_id}",
                                    Description = "Image"
                                },
                                NonVisualPictureDrawingProperties = new NonVisualPictureDrawingProperties
                                {
                                    PictureLocks = new DocumentFormat.OpenXml.Drawing.PictureLocks() { NoChangeAspect = true }
                                }
                            },
                            BlipFill = new BlipFill
                            (
                                new DocumentFormat.OpenXml.Drawing.Blip { Embed = drawingsPart.GetIdOfPart(imagePart), CompressionState = DocumentFormat.OpenXml.Drawing.BlipCompressionValues.Print },
                                new DocumentFormat.OpenXml.Drawing.Stretch { FillRectangle = new DocumentFormat.OpenXml.Drawing.FillRectangle() }
                            ),
                            ShapeProperties = new ShapeProperties
                            (
                                new DocumentFormat.OpenXml.Drawing.Transform2D
                                {
                                    Offset = new DocumentFormat.OpenXml.Drawing.Offset { X = 0, Y = 0 },
                                    Extents = new DocumentFormat.OpenXml.Drawing.Extents { Cx = picxture_width_emu, Cy = picture_height_emu }
                                },
                                new DocumentFormat.OpenXml.Drawing.PresetGeometry { Preset = DocumentFormat.OpenXml.Drawing.ShapeTypeValues.Rectangle }
                            )
                        },
                        new ClientData()
                    ));
        }

        /// <summary>
        /// Returns, for each cell position within a row, the largest estimated width in characters
        /// across all rows. Keys are array positions, not cell references, so they match columns
        /// only because every row here starts in column A with no gaps.
        /// </summary>
        private Dictionary<int, int> GetMaxCharacterWidth(SheetData sheetData)
        {
            Dictionary<int, int> maxWidths = new Dictionary<int, int>();
            IEnumerable<Row> rows = sheetData.Elements<Row>();
            // Style positions 5 to 8 get extra width, and 1 to 4 and 6 to 8 get one more
            // character; positions 6, 7 and 8 therefore get both.
            uint[] greyColumns = new uint[] { 5, 6, 7, 8 };
            uint[] customColumns = new uint[] { 1, 2, 3, 4, 6, 7, 8 };
            foreach (Row row in rows)
            {
                Cell[] cells = row.Elements<Cell>().ToArray();

                for (int i = 0; i < cells.Length; i++)
                {
                    Cell cell = cells[i];
                    int cellTextLength = (cell.CellValue == null ? string.Empty : cell.CellValue.InnerText).Length;
                    if (cell.StyleIndex != null && greyColumns.Contains((uint)cell.StyleIndex))
                    {
                        // Example: a 10-character value in style 8 becomes 10 + 3 + 2 = 15, then
                        // 16 after the step below. The same value in style 5 stops at 15, and in
                        // style 4 it gets only 11.
                        int smallLetterPadding = (int)Math.Truncate((double)(cellTextLength) / 4);
                        cellTextLength += 3 + smallLetterPadding;
                    }

                    // Merged titles count toward their first column only: the 21-character
                    // sheet-one title in style 3 makes column A at least 22 wide.
                    if (cell.StyleIndex != null && customColumns.Contains((uint)cell.StyleIndex))
                    {
                        cellTextLength += 1;
                    }

                    // 255 characters is the widest column Excel accepts.
                    cellTextLength = Math.Min(cellTextLength, 255);

                    // The first row to reach a position sets its starting width; later rows can
                    // only raise it.
                    if (maxWidths.ContainsKey(i))
                    {
                        int currentMaxWidth = maxWidths[i];
                        if (cellTextLength > currentMaxWidth)
                        {
                            maxWidths[i] = cellTextLength;
                        }
                    }
                    else
                    {
                        maxWidths.Add(i, cellTextLength);
                    }
                }
            }
            return maxWidths;
        }

        /// <summary>
        /// Writes one Column entry per measured position, turning the zero-based key into a
        /// one-based column number: key 0 gives Min = Max = 1, column A.
        /// </summary>
        private void SetColumnWidths(WorksheetPart worksheetPart, Dictionary<int, int> columnWidths)
        {
            Columns columns = worksheetPart.Worksheet.GetFirstChild<Columns>();
            bool newColumns = false;
            if (columns == null)
            {
                columns = new Columns();
                newColumns = true;
            }

            foreach (KeyValuePair<int, int> kvp in columnWidths)
            {
                columns.Append(new Column
                {
                    Min = (uint)(kvp.Key + 1),
                    Max = (uint)(kvp.Key + 1),
                    Width = kvp.Value,
                    CustomWidth = true
                });
            }

            if (newColumns)
            {
                // Index 1 puts Columns right after the SheetViews that CreateFrozenPane inserted
                // at index 0 and before SheetData, as the schema orders them. This relies on
                // CreateFrozenPane having run first.
                worksheetPart.Worksheet.InsertAt(columns, 1);
            }
        }

        /// <summary>
        /// All merged ranges share one MergeCells element, appended at the end of the worksheet
        /// when first needed. It comes after the AutoFilter because the callers add the filter
        /// before any header.
        /// </summary>
        private void MergeCells(DocumentFormat.OpenXml.Spreadsheet.Worksheet worksheet, string range)
        {
            // Get the MergeCells element, or create one if it doesn't exist
            MergeCells mergeCells = worksheet.Elements<MergeCells>().FirstOrDefault();
            if (mergeCells == null)
            {
                mergeCells = new MergeCells();
                worksheet.Append(mergeCells);
            }

            // Append a new merge cell element
            MergeCell mergeCell = new MergeCell
            {
                Reference = new StringValue(range)
            };
            mergeCells.Append(mergeCell);
        }

        /// <summary>
        /// Appends one header row and merges mergeRange; the range's first cell must be the one
        /// that holds headerText.
        /// </summary>
        private void CreateHeader(string headerText, int columnIndex, uint rowIndex, string mergeRange, WorksheetPart worksheetPart, uint headerStyleIndex)
        {
            Row row = new Row { RowIndex = rowIndex };

            // Only row 1 gets a fixed 44-point height; other header rows keep the default height.
            if (rowIndex == 1)
            {
                row.Height = 44;
                row.CustomHeight = true;
            }

            // Check if the header is at the third column
            if (columnIndex == 3)
            {
                // Create empty cells for the first and second columns
                row.Append(
                    CreateCell(string.Empty, 1, rowIndex, headerStyleIndex),
                    CreateCell(string.Empty, 2, rowIndex, headerStyleIndex),
                    CreateCell(headerText, columnIndex, rowIndex, headerStyleIndex)
                );
            }
            else
            {
                // Append the header at the specified column index
                row.Append(CreateCell(headerText, columnIndex, rowIndex, headerStyleIndex));
            }

            // Append the row to the sheet
            SheetData sheetData = worksheetPart.Worksheet.GetFirstChild<SheetData>();
            // Rows are appended in call order, so header rows must be created before any later
            // rows.
            sheetData.Append(row);

            MergeCells(worksheetPart.Worksheet, mergeRange);
        }

        private void CreateReportFilterDataRows(ReportInfoData header, WorksheetPart worksheetPart)
        {
            // The six titles fill columns A to F in this order, matching the column numbers in the
            // dictionary below.
            string[] filterColumnTitles = new string[] { "Enterprise(s):", "Practice(s):"
            , "User(s):", "Person(s):", "Encounter(s):"
            , "Filter Actions:" };

            Row rowDataTitle = new Row() { RowIndex = 13U };
            // The first title cell uses style 4, whose border closes the left edge; the other five
            // use style 5, with top and bottom borders only.
            rowDataTitle.Append(CreateCell(filterColumnTitles[0], 1, rowDataTitle.RowIndex, 4, CellValues.String),
                                CreateCell(filterColumnTitles[1], 2, rowDataTitle.RowIndex, 5, CellValues.String),
                                CreateCell(filterColumnTitles[2], 3, rowDataTitle.RowIndex, 5, CellValues.String),
                                CreateCell(filterColumnTitles[3], 4, rowDataTitle.RowIndex, 5, CellValues.String),
                                CreateCell(filterColumnTitles[4], 5, rowDataTitle.RowIndex, 5, CellValues.String),
                                CreateCell(filterColumnTitles[5], 6, rowDataTitle.RowIndex, 5, CellValues.String));

            SheetData sheetData = worksheetPart.Worksheet.GetFirstChild<SheetData>();
            sheetData.Append(rowDataTitle);

            // Each entry holds its list's item count, its target column and the list itself. A
            // null list counts as 0 and yields blank cells.
            Dictionary<string, (int MaxCount, int ColumnIndex, object Value)> filterColumnNames =
                  new Dictionary<string, (int MaxCount, int ColumnIndex, object Value)>
                  {
                { "Enterprises", (header.Filter.EnterpriseNames?.Count() ?? 0,
                1, header.Filter.EnterpriseNames) },
                { "Practices", (header.Filter.PracticeNames?.Count() ?? 0,
                2, header.Filter.PracticeNames) },
                { "Users", (header.Filter.Users?.Count() ?? 0,
                3, header.Filter.Users) },
                { "Persons", (header.Filter.Persons?.Count() ?? 0,
                4, header.Filter.Persons) },
                { "Encounters", (header.Filter.Encounters?.Count() ?? 0,
                5, header.Filter.Encounters) },
                { "FilterActions", (header.Filter.Actions?.Count() ?? 0,
                6, header.Filter.Actions) },
                  };

            List<KeyValuePair<string, (int MaxCount, int ColumnIndex, object Value)>> sortedCounts = filterColumnNames
                          .OrderByDescending(x => x.Value.MaxCount)
                          .ToList();
            // The dictionary always has six entries, so the top count, the longest list, is the
            // number of data rows. Example: 3 enterprises, 1 practice and all other lists empty
            // give rows 14 to 16, with the practice shown in row 14 only.
            int maxRowCount = sortedCounts.Count > 0 ? sortedCounts[0].Value.MaxCount : 0;

            // Every key is visited on each pass and reassigns its variable, so no value carries
            // over from the previous row.
            string enterpirseName = string.Empty, practiceName = string.Empty, userName = string.Empty, personName = string.Empty, encounterName = string.Empty, filterActionName = string.Empty;
            bool isGreyRow = true;
            for (int i = 0; i < maxRowCount; i++)
            {
                // Data rows start at 14, directly under title row 13.
                Row dataRows = new Row() { RowIndex = (uint)(13 + i + 1) };
                foreach (KeyValuePair<string, (int MaxCount, int ColumnIndex, object Value)> item in sortedCounts)
                {
                    switch (item.Key)
                    {
                        // Each cast must match the element type the filter property holds.
                        // ElementAtOrDefault takes the item at position i, and the MaxCount guard
                        // keeps i inside the list.
                        case "Enterprises": enterpirseName = item.Value.Value?.ToString() == null || i >= item.Value.MaxCount ? string.Empty : ((IEnumerable<Enterprise>)item.Value.Value).ElementAtOrDefault(i).Name.ToString(); break;
                        case "Practices": practiceName = item.Value.Value?.ToString() == null || i >= item.Value.MaxCount ? string.Empty : ((IEnumerable<Practice>)item.Value.Value).ElementAtOrDefault(i).Name.ToString(); break;
                        // Users are written as "Last, First"; encounters show their number, and
                        // actions use the action's own ToString.
                        case "Users": userName = item.Value.Value?.ToString() == null || i >= item.Value.MaxCount ? string.Empty : $"{((IEnumerable<UserWithGroups>)item.Value.Value).ElementAtOrDefault(i).LastName.ToString()}, {((IEnumerable<UserWithGroups>)item.Value.Value).ElementAtOrDefault(i).FirstName.ToString()}"; break;
                        case "Persons": personName = item.Value.Value?.ToString() == null || i >= item.Value.MaxCount ? string.Empty : ((IEnumerable<PersonResult>)item.Value.Value).ElementAtOrDefault(i).Name.ToString(); break;
                        case "Encounters": encounterName = item.Value.Value?.ToString() == null || i >= item.Value.MaxCount ? string.Empty : ((IEnumerable<Encounter>)item.Value.Value).ElementAtOrDefault(i).EncounterNumber.ToString(); break;
                        case "FilterActions": filterActionName = item.Value.Value?.ToString() == null || i >= item.Value.MaxCount ? string.Empty : ((IEnumerable<AuditAction>)item.Value.Value).ElementAtOrDefault(i).ToString(); break;
                        default: break;
                    }
                }
                // Rows alternate between style 8 (grey fill) and style 7 (no fill), starting with
                // grey on row 14.
                uint styleIndex = isGreyRow ? 8U : 7U;
                dataRows.Append(CreateCell(enterpirseName, 1, dataRows.RowIndex, styleIndex, CellValues.String),
                                CreateCell(practiceName, 2, dataRows.RowIndex, styleIndex, CellValues.String),
                                CreateCell(userName, 3, dataRows.RowIndex, styleIndex, CellValues.String),
                                CreateCell(personName, 4, dataRows.RowIndex, styleIndex, CellValues.String),
                                CreateCell(encounterName, 5, dataRows.RowIndex, styleIndex, CellValues.String),
                                CreateCell(filterActionName, 6, dataRows.RowIndex, styleIndex, CellValues.String));
                sheetData = worksheetPart.Worksheet.GetFirstChild<SheetData>();
                sheetData.Append(dataRows);
                isGreyRow = !isGreyRow;
            }
        }

        /// <summary>
        /// Writes eight label and value pairs to rows 4 through 11: the label in column A with
        /// style 6 (bold) and the value in column B with style 7.
        /// </summary>
        private void CreateSheetOneReportSummary(AuditReportResult results, ReportInfoData header, WorksheetPart worksheetPart)
        {
            string[] leftColumnTexts = new string[] { "Generated Time:", "Generated By:", "Report Hash Code:"
                                                , "Start Date:", "Date Used:", "Stop Date:"
                                                , "Date Used:", "Result Limit:"};

            // Both arrays must keep the same length and order, because the loop runs over the
            // labels and indexes the values by the same position. The two flags print upper-cased,
            // so True shows as TRUE, and a null report hash prints as blank.
            string[] rightColumnTexts = new string[] { header.GeneratedTime.ToString(CultureInfo.CurrentCulture), header.GeneratedUser, results.ReportHash ?? String.Empty
                                                , header.Filter.StartDate.ToString(CultureInfo.CurrentCulture),header.Filter.UseStartDate.ToString(CultureInfo.CurrentCulture).ToUpper()
                                                , header.Filter.StopDate.ToString(CultureInfo.CurrentCulture), header.Filter.UseStopDate.ToString(CultureInfo.CurrentCulture).ToUpper()
                                                , header.Filter.LimitResultCount.ToString(CultureInfo.CurrentCulture) };


            for (int i = 0; i < leftColumnTexts.Length; i++)
            {
                // i = 0 gives row 4 and i = 7 gives row 11, leaving rows 3 and 12 empty.
                Row row = new Row() { RowIndex = (uint)(i + 4) };
                row.Append(CreateCell(leftColumnTexts[i], 1, row.RowIndex, 6, CellValues.String),
                                    CreateCell(rightColumnTexts[i], 2, row.RowIndex, 7, CellValues.String));
                SheetData sheetData = worksheetPart.Worksheet.GetFirstChild<SheetData>();
                sheetData.Append(row);
            }
        }

        /// <summary>
        /// Writes the fifteen column names into row 4; their order must match the value order built
        /// in CreateSheetTwoDataRows.
        /// </summary>
        private void CreateSheetTwoHeaderFilter(WorksheetPart worksheetPart)
        {
            Row row = new Row() { RowIndex = 4U };
            string[] banner = { "User", "Category", "Action", "ActionType"
                                                              ,"TimeStamp","TimeZone","PersonName",
                                                              "EnterpriseName","PracticeName","StationId",
                                                              "ApplicationId","EventMessage","IsRecordTampered"
                                                              ,"DataTrailCount","AuditDetails"};

            for (int i = 0; i < banner.Length; i++)
            {
                // Column A uses style 4, the only format with a left border; the rest use style 5.
                row.Append(CreateCell(banner[i], i + 1, row.RowIndex, i > 0 ? 5U : 4U, CellValues.String));
            }
            SheetData sheetData = worksheetPart.Worksheet.GetFirstChild<SheetData>();
            sheetData.Append(row);
        }

        /// <summary>
        /// Adds a filter over the single row startRow, from column A to column number totalColumns:
        /// (6, 13) gives A13:F13 and (15, 4) gives A4:O4.
        /// </summary>
        private void AddAutoFilterToWorksheet(WorksheetPart worksheetPart, int totalColumns, int startRow)
        {
            AutoFilter autoFilter = new AutoFilter();


            string endColumn = GetColumnName(totalColumns) + startRow;
            autoFilter.Reference = string.Format("A{0}:{1}", startRow, endColumn);


            // Adds one empty FilterColumn per column, with zero-based ids 0 to totalColumns - 1.
            for (uint i = 0; i < totalColumns; i++)
            {
                autoFilter.Append(new FilterColumn
                {
                    ColumnId = i
                });
            }



            // Appended at the end of the worksheet, so it must come before MergeCells is created.
            worksheetPart.Worksheet.Append(autoFilter);
        }
        /// <summary>
        /// Converts each audit event to a 15-value row and writes the rows from row 5 down. Nothing
        /// is written when the event list is null.
        /// </summary>
        private void CreateSheetTwoDataRows(AuditReportResult results, WorksheetPart worksheetPart)
        {
            if (results.AuditEvents != null)
            {
                // Positions must line up with the banner names. Index 12 is the tampered flag and
                // index 13 the data trail count, which the styling and typing below single out. A
                // null IsTampered shows FALSE.
                object[][] arrayData = results.AuditEvents.Select(auditReport => new object[]
                        {
                            AuditViewControl.GetFullName(auditReport.CreatedByUserFirstName, auditReport.CreatedByUserLastName, ReportLanguageTexts.LanguageLoginDefaultName),
                            Utilities.SpaceSentence(auditReport.CategoryId.ToString()),
                            AuditLog.GetHumanReadableAction(auditReport.ActionId.ToString()),
                            auditReport.ActionType == null ? string.Empty : auditReport.ActionType.ToString(),
                            auditReport.EventTimestamp.ToString(),
                            auditReport.Timezone,
                            AuditViewControl.GetFullName(auditReport.PersonFirstName, auditReport.PersonLastName, ReportLanguageTexts.LanguageLoginDefaultName),
                            auditReport.EnterpriseName,
                            auditReport.PracticeName,
                            auditReport.StationId,
                            auditReport.SourceProductDescription,
                            auditReport.EventMessage,
                            auditReport.IsTampered ?? false ? "TRUE" : "FALSE",
                            auditReport.DataTrailCount,
                            auditReport.AuditDetails,

                        })
                        .ToArray();

                // The first data row sits under banner row 4.
                int rowIndex = 5;
                bool isGreyColor = true;
                foreach (object[] row in arrayData)
                {
                    Row dataRow = new Row() { RowIndex = (uint)rowIndex };
                    dataRow.Append(Enumerable.Range(0, row.Length)
                                          .Select(i =>
                                          {
                                              // Index 12 uses the centered styles 10 (grey) or 11;
                                              // other columns use 8 (grey) or 7. The first event
                                              // row is grey.
                                              uint cellStyle = i == 12 ? isGreyColor ? 10U : 11U : isGreyColor ? 8U : 7U;
                                              // Null values become empty strings. Column numbers
                                              // are one-based, so index 0 lands in column A.
                                              return CreateCell(row[i]?.ToString() ?? string.Empty, i + 1, dataRow.RowIndex, cellStyle, GetCellValuesType(i));
                                          })
                    );

                    worksheetPart.Worksheet.GetFirstChild<SheetData>()
                        .Append(dataRow);
                    rowIndex++;
                    isGreyColor = !isGreyColor;
                }
            }
        }

        /// <summary>
        /// Only index 13, the data trail count in column N, is typed as a number; every other
        /// column is a string.
        /// </summary>
        private DocumentFormat.OpenXml.Spreadsheet.CellValues GetCellValuesType(int columnIndex)
        {
            switch (columnIndex)
            {
                case 13: return CellValues.Number;
                default: return CellValues.String;
            }
        }

        /// <summary>
        /// Builds a cell that holds value as literal text, with the given data type and style and
        /// an A1-style reference: column 3, row 13 gives "C13". The caller appends it to a row with
        /// the same row index.
        /// </summary>
        private Cell CreateCell(string value, int column, uint rowIndex, uint styleIndex = 0, CellValues dataType = CellValues.String)
        {

            Cell cell = new Cell();
            cell.CellValue = new CellValue(value);
            cell.DataType = new EnumValue<CellValues>(dataType);
            cell.CellReference = new StringValue(GetColumnName(column) + rowIndex);
            cell.StyleIndex = styleIndex;
            return cell;
        }
        /// <summary>
        /// Converts a one-based column number to letters in base 26 with no zero digit. For 28:
        /// modulo 1 gives 'B' and column becomes 27 / 26 = 1, then modulo 0 gives 'A', so the
        /// result is "AB". A value of 0 or less returns an empty string.
        /// </summary>
        private string GetColumnName(int column)
        {
            string columnName = "";
            while (column > 0)
            {
                int modulo = (column - 1) % 26;
                columnName = Convert.ToChar(65 + modulo) + columnName;
                column = (column - modulo) / 26;
            }
            return columnName;

        }
        /// <summary>
        /// Builds the stylesheet and attaches it to the workbook. Fonts, fills and borders are
        /// lists addressed by position from each CellFormat, and the CellFormats positions are the
        /// StyleIndex values written on cells.
        /// </summary>
        private void CreateAuditReportStylesheet(WorkbookPart workbookPart)
        {

            Stylesheet stylesheet = new Stylesheet();

            // Font positions: 0 default 11-point, 1 white bold 12-point, 2 black 16-point, 3 cyan
            // 26-point, 4 black bold 12-point, 5 black 11-point.
            Fonts fonts = new Fonts() { Count = (uint)6 };
            fonts.Append(CreateFont("Aptos Narrow", 11, string.Empty, false));
            fonts.Append(CreateFont("Segoe UI", 12, "FFFFFFFF", true));
            fonts.Append(CreateFont("Segoe UI", 16, "FF000000", false));
            fonts.Append(CreateFont("Segoe UI", 26, "FF00B0F0", false));
            fonts.Append(CreateFont("Segoe UI", 12, "FF000000", true));
            fonts.Append(CreateFont("Segoe UI", 11, "FF000000", false));


            // Fills 0 and 1 are the None and Gray125 entries the format keeps at the start of the
            // list; 2 is cyan, 3 light grey and 4 black.
            Fills fills = new Fills() { Count = (uint)5 };
            fills.Append(CreateFill(PatternValues.None));
            fills.Append(CreateFill(PatternValues.Gray125));
            fills.Append(CreateFill(PatternValues.Solid, "FF00B0F0"));
            fills.Append(CreateFill(PatternValues.Solid, "FFD9D9D9"));
            fills.Append(CreateFill(PatternValues.Solid, "FF000000"));

            // Borders: 0 has none, 1 has medium left, top and bottom lines, and 2 has medium top
            // and bottom lines.
            Borders borders = new Borders() { Count = (uint)3 };
            borders.Append(CreateBorder(new BorderDefinition
            {
                LeftBorderStyle = BorderStyleValues.None,
                RightBorderStyle = BorderStyleValues.None,
                TopBorderStyle = BorderStyleValues.None,
                BottomBorderStyle = BorderStyleValues.None
            }));
            borders.Append(CreateBorder(new BorderDefinition
            {
                LeftBorderStyle = BorderStyleValues.Medium,
                LeftBorderColor = 64U,
                RightBorderStyle = BorderStyleValues.None,
                TopBorderStyle = BorderStyleValues.Medium,
                TopBorderColor = 64U,
                BottomBorderStyle = BorderStyleValues.Medium,
                BottomBorderColor = 64U
            }));
            borders.Append(CreateBorder(new BorderDefinition
            {
                LeftBorderStyle = BorderStyleValues.None,
                RightBorderStyle = BorderStyleValues.None,
                TopBorderStyle = BorderStyleValues.Medium,
                TopBorderColor = 64U,
                BottomBorderStyle = BorderStyleValues.Medium,
                BottomBorderColor = 64U
            }));

            // Arguments read number format, font, fill and border, then the apply flags.
            // Positions: 0 default, 1 white on cyan, 2 16-point on grey, 3 title (cyan on black,
            // centered), 4 banner with a left border, 5 banner without one, 6 bold label, 7 plain,
            // 8 plain on grey, 9 default font on grey, 10 grey centered, 11 plain centered, 12
            // title left-aligned.
            CellFormats cellFormats = new CellFormats() { Count = (uint)12 };
            cellFormats.Append(CreateCellFormat(0, 0, 0, 0, true, false, false, false));
            cellFormats.Append(CreateCellFormat(0, 1, 2, 0, true, true, true, false));
            cellFormats.Append(CreateCellFormat(0, 2, 3, 0, true, true, true, false));

            CellFormat headerCellStyle = CreateCellFormat(0, 3, 4, 0, true, true, true, false);
            SetCellAlignment(headerCellStyle, HorizontalAlignmentValues.Center);
            cellFormats.Append(headerCellStyle);

            cellFormats.Append(CreateCellFormat(0, 1, 2, 1, true, true, true, true));

            cellFormats.Append(CreateCellFormat(0, 1, 2, 2, true, true, true, true));

            cellFormats.Append(CreateCellFormat(0, 4, 0, 0, true, false, false, false));

            cellFormats.Append(CreateCellFormat(0, 5, 0, 0, true, false, false, false));

            cellFormats.Append(CreateCellFormat(0, 5, 3, 0, true, true, false, false));

            cellFormats.Append(CreateCellFormat(0, 0, 3, 0, true, true, false, false));

            CellFormat centeredGreyCellStyle = CreateCellFormat(0, 5, 3, 0, true, true, false, false);
            SetCellAlignment(centeredGreyCellStyle, HorizontalAlignmentValues.Center);
            cellFormats.Append(centeredGreyCellStyle);

            CellFormat centeredCellStyle = CreateCellFormat(0, 5, 0, 0, true, false, false, false);
            SetCellAlignment(centeredCellStyle, HorizontalAlignmentValues.Center);
            cellFormats.Append(centeredCellStyle);

            CellFormat titleCellStyle = CreateCellFormat(0, 3, 4, 0, true, true, true, false);
            SetCellAlignment(titleCellStyle, HorizontalAlignmentValues.Left);
            cellFormats.Append(titleCellStyle);

            CellStyles cellStyles = new CellStyles() { Count = (uint)1 };
            cellStyles.Append(new CellStyle()
            {
                Name = "Normal",
                FormatId = (uint)0,
                BuiltinId = (uint)0
            });
            DifferentialFormats differentialFormats = new DifferentialFormats() { Count = (uint)0 };
            TableStyles tableStyles = new TableStyles()
            {
                Count = (uint)0,
                DefaultTableStyle = "TableStyleMedium2",
                DefaultPivotStyle = "PivotStyleLight16"
            };
            // Children are appended in the order the stylesheet schema lists them: fonts, fills,
            // borders, cell style formats, cell formats, cell styles, differential formats, table
            // styles.
            stylesheet.Append(fonts);
            stylesheet.Append(fills);
            stylesheet.Append(borders);
            // The single cell style format is a copy of format 0, which every CellFormat points to
            // through FormatId 0.
            stylesheet.Append(new CellStyleFormats() { Count = (uint)1, InnerXml = cellFormats.ElementAt(0).OuterXml });
            stylesheet.Append(cellFormats);
            stylesheet.Append(cellStyles);
            stylesheet.Append(differentialFormats);
            stylesheet.Append(tableStyles);
            WorkbookStylesPart workbookStylesPart = workbookPart.AddNewPart<WorkbookStylesPart>();
            workbookStylesPart.Stylesheet = stylesheet;
        }
        /// <summary>
        /// Adds an Alignment child to the format; only the horizontal alignment is set.
        /// </summary>
        private void SetCellAlignment(CellFormat cellFormat, HorizontalAlignmentValues horizontalAlignment)
        {
            Alignment alignment = new Alignment()
            {
                Horizontal = horizontalAlignment
            };
            cellFormat.Append(alignment);
        }


        /// <summary>
        /// Colors are ARGB hex strings. An empty color leaves out the Color element, so the font
        /// uses the default color.
        /// </summary>
        private Font CreateFont(string fontName, double fontSize, string color, bool isBold)
        {
            Font font = new Font();

            if (isBold)
            {
                font.AppendChild(new Bold());
            }

            font.AppendChild(new FontSize() { Val = fontSize });

            if (!string.IsNullOrEmpty(color))
            {
                font.AppendChild(new Color() { Rgb = color });
            }

            font.AppendChild(new FontName() { Val = fontName });

            return font;
        }

        /// <summary>
        /// Without a color, only the pattern is written. With one, the color goes in
        /// ForegroundColor, which a solid pattern displays, and the background is indexed color 64.
        /// </summary>
        private Fill CreateFill(PatternValues patternType, string color = null)
        {
            Fill fill = new Fill();
            PatternFill patternFill = new PatternFill() { PatternType = patternType };

            if (color != null)
            {
                patternFill.Append(new ForegroundColor() { Rgb = color });
                patternFill.Append(new BackgroundColor() { Indexed = 64U });
            }

            fill.Append(patternFill);

            return fill;
        }

        /// <summary>
        /// FormatId 0 links every format to the single cell style format.
        /// </summary>
        private CellFormat CreateCellFormat(uint numberFormatId, uint fontId, uint fillId, uint borderId, bool applyFont, bool applyFill, bool applyNumberFormat, bool applyBorder)
        {
            return new CellFormat
            {
                NumberFormatId = numberFormatId,
                FontId = fontId,
                FillId = fillId,
                BorderId = borderId,
                FormatId = (uint)0,
                ApplyFont = applyFont,
                ApplyFill = applyFill,
                ApplyNumberFormat = applyNumberFormat,
                ApplyBorder = applyBorder
            };
        }
        /// <summary>
        /// Sides whose style equals None are left out entirely, and a color is attached only when
        /// one is given. Elements are appended left, right, top, bottom, diagonal, the order the
        /// schema requires.
        /// </summary>
        private Border CreateBorder(BorderDefinition borderDefinition)
        {
            Border border = new Border();

            if (borderDefinition.LeftBorderStyle != BorderStyleValues.None)
            {
                LeftBorder leftBorder = new LeftBorder()
                {
                    Style = borderDefinition.LeftBorderStyle.HasValue ? new EnumValue<BorderStyleValues>(borderDefinition.LeftBorderStyle.Value) : null
                };
                if (borderDefinition.LeftBorderColor != null)
                {
                    Color leftBorderColor = new Color()
                    {
                        Indexed = borderDefinition.LeftBorderColor
                    };
                    leftBorder.Append(leftBorderColor);
                }
                border.Append(leftBorder);
            }

            if (borderDefinition.RightBorderStyle != BorderStyleValues.None)
            {
                RightBorder rightBorder = new RightBorder()
                {
                    Style = borderDefinition.RightBorderStyle.HasValue ? new EnumValue<BorderStyleValues>(borderDefinition.RightBorderStyle.Value) : null
                };
                if (borderDefinition.RightBorderColor != null)
                {
                    Color rightBorderColor = new Color()
                    {
                        Indexed = borderDefinition.RightBorderColor
                    };
                    rightBorder.Append(rightBorderColor);
                }
                border.Append(rightBorder);
            }

            if (borderDefinition.TopBorderStyle != BorderStyleValues.None)
            {
                TopBorder topBorder = new TopBorder()
                {
                    Style = borderDefinition.TopBorderStyle.HasValue ? new EnumValue<BorderStyleValues>(borderDefinition.TopBorderStyle.Value) : null
                };
                if (borderDefinition.TopBorderColor != null)
                {
                    Color topBorderColor = new Color()
                    {
                        Indexed = borderDefinition.TopBorderColor
                    };
                    topBorder.Append(topBorderColor);
                }
                border.Append(topBorder);
            }

            if (borderDefinition.BottomBorderStyle != BorderStyleValues.None)
            {
                BottomBorder bottomBorder = new BottomBorder()
                {
                    Style = borderDefinition.BottomBorderStyle.HasValue ? new EnumValue<BorderStyleValues>(borderDefinition.BottomBorderStyle.Value) : null
                };
                if (borderDefinition.BottomBorderColor != null)
                {
                    Color bottomBorderColor = new Color()
                    {
                        Indexed = borderDefinition.BottomBorderColor
                    };
                    bottomBorder.Append(bottomBorderColor);
                }
                border.Append(bottomBorder);
            }

            if (borderDefinition.DiagonalBorderStyle != BorderStyleValues.None)
            {
                DiagonalBorder diagonalBorder = new DiagonalBorder()
                {
                    Style = borderDefinition.DiagonalBorderStyle.HasValue ? new EnumValue<BorderStyleValues>(borderDefinition.DiagonalBorderStyle.Value) : null
                };
                border.Append(diagonalBorder);
            }

            return border;
        }

    }
}
