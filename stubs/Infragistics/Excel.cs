// Stands in for Infragistics.Documents.Excel (a workbook of worksheets saved as an Office Open
// XML .xlsx file) and UltraWinGrid.ExcelExport (writing a grid's visible rows into a worksheet),
// plus the preset serializer that copies grid settings from one grid to another.
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Globalization;
using System.IO;
using System.Linq;
using DocumentFormat.OpenXml;
using DocumentFormat.OpenXml.Packaging;
using Infragistics.Documents.Excel;
using Infragistics.Win.UltraWinGrid;
using X = DocumentFormat.OpenXml.Spreadsheet;

namespace Infragistics.Documents.Excel
{
    public enum WorkbookFormat { Excel2007 }

    public class WorksheetCell
    {
        public object Value { get; set; }
    }

    public class WorksheetRow
    {
        private readonly Dictionary<int, WorksheetCell> cells = new Dictionary<int, WorksheetCell>();
        internal WorksheetRow(int index) { Index = index; Cells = new CellsAccessor(this); }
        public int Index { get; }
        public CellsAccessor Cells { get; }
        internal IEnumerable<KeyValuePair<int, WorksheetCell>> Used => cells.Where(c => c.Value.Value != null).OrderBy(c => c.Key);

        public class CellsAccessor
        {
            private readonly WorksheetRow row;
            internal CellsAccessor(WorksheetRow row) { this.row = row; }
            public WorksheetCell this[int index] { get { if (!row.cells.TryGetValue(index, out var c)) row.cells[index] = c = new WorksheetCell(); return c; } }
        }
    }

    public class WorksheetRowCollection
    {
        private readonly SortedDictionary<int, WorksheetRow> rows = new SortedDictionary<int, WorksheetRow>();
        public WorksheetRow this[int index] { get { if (!rows.TryGetValue(index, out var r)) rows[index] = r = new WorksheetRow(index); return r; } }
        internal IEnumerable<WorksheetRow> Used => rows.Values;
    }

    public class Worksheet
    {
        internal Worksheet(Workbook workbook, string name) { Workbook = workbook; Name = name; }
        public Workbook Workbook { get; }
        public string Name { get; set; }
        public int Index => Workbook.Worksheets.IndexOf(this);
        public WorksheetRowCollection Rows { get; } = new WorksheetRowCollection();
    }

    public class WorksheetCollection : List<Worksheet>
    {
        private readonly Workbook workbook;
        internal WorksheetCollection(Workbook workbook) { this.workbook = workbook; }
        public Worksheet Add(string name) { var w = new Worksheet(workbook, name); Add(w); return w; }
    }

    public class Workbook
    {
        public Workbook() : this(WorkbookFormat.Excel2007) { }
        public Workbook(WorkbookFormat format) { Worksheets = new WorksheetCollection(this); }
        public WorksheetCollection Worksheets { get; }
        internal const int MaxExcelRowCount = 1048576;

        /// <summary>Writes the workbook as an .xlsx package, cell values as numbers or inline text.</summary>
        public void Save(string fileName)
        {
            using (var fs = File.Create(fileName)) Save(fs);
        }

        public void Save(Stream stream)
        {
            using (var document = SpreadsheetDocument.Create(stream, SpreadsheetDocumentType.Workbook))
            {
                var book = document.AddWorkbookPart();
                var sheetList = new X.Sheets();
                book.Workbook = new X.Workbook(sheetList);
                var sheets = Worksheets.Count == 0 ? new List<Worksheet> { new Worksheet(this, "Sheet1") } : Worksheets.ToList();
                for (int i = 0; i < sheets.Count; i++)
                {
                    var data = new X.SheetData();
                    foreach (var row in sheets[i].Rows.Used)
                    {
                        var xrow = new X.Row { RowIndex = (uint)(row.Index + 1) };
                        foreach (var cell in row.Used)
                        {
                            var v = cell.Value.Value;
                            var xcell = new X.Cell { CellReference = ColumnName(cell.Key) + (row.Index + 1) };
                            if (v is double || v is int || v is long || v is decimal || v is float || v is short)
                                xcell.CellValue = new X.CellValue(Convert.ToString(v, CultureInfo.InvariantCulture));
                            else
                            {
                                xcell.DataType = X.CellValues.InlineString;
                                xcell.InlineString = new X.InlineString(new X.Text(Convert.ToString(v, CultureInfo.CurrentCulture)) { Space = SpaceProcessingModeValues.Preserve });
                            }
                            xrow.Append(xcell);
                        }
                        data.Append(xrow);
                    }
                    var part = book.AddNewPart<WorksheetPart>();
                    part.Worksheet = new X.Worksheet(data);
                    sheetList.Append(new X.Sheet { Name = SheetName(sheets[i].Name, i), SheetId = (uint)(i + 1), Id = book.GetIdOfPart(part) });
                }
            }
        }

        private static string SheetName(string name, int index) => string.IsNullOrEmpty(name) ? "Sheet" + (index + 1) : name.Length > 31 ? name.Substring(0, 31) : name;

        private static string ColumnName(int index)
        {
            var s = "";
            for (index++; index > 0; index = (index - 1) / 26) s = (char)('A' + (index - 1) % 26) + s;
            return s;
        }
    }
}

namespace Infragistics.Win.UltraWinGrid.ExcelExport
{
    public enum FileLimitBehaviour { ContinueInNewWorksheet }

    public class RowExportingEventArgs : CancelEventArgs
    {
        internal RowExportingEventArgs(UltraGridRow row, Worksheet sheet, int rowIndex) { GridRow = row; CurrentWorksheet = sheet; CurrentRowIndex = rowIndex; }
        public UltraGridRow GridRow { get; }
        public Worksheet CurrentWorksheet { get; }
        public int CurrentRowIndex { get; set; }
    }
    public delegate void RowExportingEventHandler(object sender, RowExportingEventArgs e);

    /// <summary>Writes a grid's header and visible rows, visible columns in display order.</summary>
    public class UltraGridExcelExporter : Component
    {
        public UltraGridExcelExporter() { }
        public UltraGridExcelExporter(IContainer container) { container?.Add(this); }
        public FileLimitBehaviour FileLimitBehaviour { get; set; }
        public event RowExportingEventHandler RowExporting;

        public Workbook Export(UltraGrid grid, string fileName, WorkbookFormat format)
        {
            var workbook = new Workbook(format);
            Export(grid, workbook.Worksheets.Add(Path.GetFileNameWithoutExtension(fileName)));
            workbook.Save(fileName);
            return workbook;
        }

        public Worksheet Export(UltraGrid grid, Worksheet sheet)
        {
            if (grid.DisplayLayout.Bands.Count == 0) return sheet;
            var cols = grid.DisplayLayout.Bands[0].Columns.Where(c => !c.HiddenResolved).OrderBy(c => c.Header.VisiblePosition).ToList();
            int rowIndex = WriteHeader(sheet, cols);
            foreach (UltraGridRow row in grid.Rows)
            {
                if (row.HiddenResolved) continue;
                if (rowIndex >= Workbook.MaxExcelRowCount)
                {
                    sheet = sheet.Workbook.Worksheets.Add(sheet.Name + " " + (sheet.Workbook.Worksheets.Count + 1));
                    rowIndex = WriteHeader(sheet, cols);
                }
                var args = new RowExportingEventArgs(row, sheet, rowIndex);
                RowExporting?.Invoke(this, args);
                rowIndex = args.CurrentRowIndex;
                if (args.Cancel) continue;
                for (int c = 0; c < cols.Count; c++)
                {
                    var cell = row.Cells[cols[c]];
                    var v = cell.Value;
                    sheet.Rows[rowIndex].Cells[c].Value = v == null || v is DBNull ? null : !string.IsNullOrEmpty(cols[c].Format) ? cell.Text : v;
                }
                rowIndex++;
            }
            return sheet;
        }

        private static int WriteHeader(Worksheet sheet, List<UltraGridColumn> cols)
        {
            for (int c = 0; c < cols.Count; c++) sheet.Rows[0].Cells[c].Value = cols[c].Header.Caption;
            return 1;
        }
    }
}

namespace Infragistics.Win
{
    public enum PresetType { All }

    /// <summary>Settings taken from one control to be put on another.</summary>
    public class PresetSerializer
    {
        private readonly UltraGridLayout layout = new UltraGridLayout();
        private PresetSerializer() { }

        public static PresetSerializer FromObject(object source, PresetType type)
        {
            var p = new PresetSerializer();
            if (source is UltraGridBase grid) p.layout.CopyFrom(grid.DisplayLayout);
            return p;
        }

        public void Apply(object target)
        {
            if (target is UltraGridBase grid) grid.DisplayLayout.CopyFrom(layout);
        }
    }
}
