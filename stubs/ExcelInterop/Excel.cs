// Stand-in for Microsoft.Office.Interop.Excel (the Excel COM interop assembly, not served by any
// registry). Only the members that 011's ReportGenerator calls. Cells live in memory; SaveAs writes
// the workbook as an XML Spreadsheet 2003 file, which is what Version "11.0" stands for.
using System;
using System.Collections.Concurrent;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Security;
using System.Text;

namespace Microsoft.Office.Interop.Excel
{
    public enum XlHAlign { xlHAlignCenter = -4108, xlHAlignLeft = -4131 }
    public enum XlBorderWeight { xlMedium = -4138 }
    public enum XlColorIndex { xlColorIndexAutomatic = -4105 }
    public enum XlAutoFilterOperator { xlAnd = 1 }
    public enum XlSaveAsAccessMode { xlExclusive = 3 }
    public enum XlFileFormat { xlExcel8 = 56 }

    public class Application
    {
        public Application()
        {
            Workbooks = new Workbooks(this);
            ActiveWindow = new Window();
        }

        public int SheetsInNewWorkbook { get; set; } = 1;
        public Workbooks Workbooks { get; }
        public bool DisplayAlerts { get; set; } = true;
        public Workbook ActiveWorkbook { get; internal set; }
        public Window ActiveWindow { get; }
        public string Version => "11.0";

        public void Quit()
        {
            Workbooks.Clear();
            ActiveWorkbook = null;
        }
    }

    public class Window
    {
        public int SplitRow { get; set; }
        public bool FreezePanes { get; set; }
    }

    public class Workbooks : List<Workbook>
    {
        private readonly Application _application;

        internal Workbooks(Application application)
        {
            _application = application;
        }

        public Workbook Add(object template)
        {
            var workbook = new Workbook(_application);
            for (int i = 0; i < Math.Max(1, _application.SheetsInNewWorkbook); i++)
                workbook.Sheets.Add(Type.Missing, workbook.Sheets.Count > 0 ? (object)workbook.Sheets[workbook.Sheets.Count] : Type.Missing, 1, Type.Missing);
            Add(workbook);
            _application.ActiveWorkbook = workbook;
            return workbook;
        }
    }

    public class Workbook
    {
        internal Workbook(Application application)
        {
            Application = application;
            Sheets = new Sheets(this);
        }

        public Application Application { get; }
        public Sheets Sheets { get; }
        public bool Saved { get; set; }

        /// <summary>
        /// Writes every sheet, in order, as an XML Spreadsheet 2003 file.
        /// </summary>
        public void SaveAs(object Filename, object FileFormat, object Password, object WriteResPassword, object ReadOnlyRecommended,
            object CreateBackup, XlSaveAsAccessMode AccessMode, object ConflictResolution, object AddToMru, object TextCodepage,
            object TextVisualLayout, object Local)
        {
            var xml = new StringBuilder();
            xml.AppendLine("<?xml version=\"1.0\"?>");
            xml.AppendLine("<?mso-application progid=\"Excel.Sheet\"?>");
            xml.AppendLine("<Workbook xmlns=\"urn:schemas-microsoft-com:office:spreadsheet\" xmlns:ss=\"urn:schemas-microsoft-com:office:spreadsheet\">");
            foreach (Worksheet sheet in Sheets.Items)
            {
                xml.AppendLine(" <Worksheet ss:Name=\"" + SecurityElement.Escape(sheet.Name) + "\"><Table>");
                foreach (var row in sheet.CellValues.Keys.GroupBy(k => k.Item1).OrderBy(g => g.Key))
                {
                    xml.Append("  <Row ss:Index=\"" + row.Key + "\">");
                    foreach (var key in row.OrderBy(k => k.Item2))
                        xml.Append("<Cell ss:Index=\"" + key.Item2 + "\"><Data ss:Type=\"String\">" + SecurityElement.Escape(Convert.ToString(sheet.CellValues[key])) + "</Data></Cell>");
                    xml.AppendLine("</Row>");
                }
                xml.AppendLine(" </Table></Worksheet>");
            }
            xml.AppendLine("</Workbook>");
            File.WriteAllText(Convert.ToString(Filename), xml.ToString(), Encoding.UTF8);
            Saved = true;
        }
    }

    public class Sheets
    {
        private readonly Workbook _workbook;
        private int _created;
        internal readonly List<Worksheet> Items = new List<Worksheet>();

        internal Sheets(Workbook workbook)
        {
            _workbook = workbook;
        }

        public int Count => Items.Count;

        /// <summary>
        /// A 1-based index or a sheet name.
        /// </summary>
        public object this[object index]
        {
            get
            {
                lock (Items)
                    return index is string name ? Items.First(s => s.Name == name) : Items[Convert.ToInt32(index) - 1];
            }
        }

        /// <summary>
        /// Adds Count sheets before Before, after After, or (neither given) before the first sheet.
        /// Returns the last sheet added.
        /// </summary>
        public object Add(object Before, object After, object Count, object Type)
        {
            Worksheet added = null;
            int count = Count == null || Count == System.Type.Missing ? 1 : Convert.ToInt32(Count);
            lock (Items)
            {
                for (int i = 0; i < count; i++)
                {
                    added = new Worksheet(_workbook, "Sheet" + (++_created));
                    int position = Before is Worksheet before ? Items.IndexOf(before)
                                 : After is Worksheet after ? Items.IndexOf(after) + 1
                                 : 0;
                    Items.Insert(Math.Max(0, position), added);
                }
            }
            return added;
        }

        internal void Remove(Worksheet sheet)
        {
            lock (Items)
                Items.Remove(sheet);
        }
    }

    public class Worksheet
    {
        internal readonly ConcurrentDictionary<Tuple<int, int>, object> CellValues = new ConcurrentDictionary<Tuple<int, int>, object>();
        private readonly Workbook _workbook;

        internal Worksheet(Workbook workbook, string name)
        {
            _workbook = workbook;
            Name = name;
            Cells = new Range(this, 1, 1, int.MaxValue, int.MaxValue);
            Rows = Cells;
            Columns = Cells;
            Range = new RangeSelector(this);
        }

        public string Name { get; set; }
        public Application Application => _workbook.Application;
        public Range Cells { get; }
        public Range Rows { get; }
        public Range Columns { get; }
        public RangeSelector Range { get; }

        public void Activate()
        {
        }

        /// <summary>
        /// Pasting the clipboard (the report's logo) puts nothing into the cells.
        /// </summary>
        public void Paste(object Destination, object Link)
        {
        }

        public void Delete()
        {
            _workbook.Sheets.Remove(this);
        }
    }

    /// <summary>
    /// Worksheet.Range[cell1, cell2]: the rectangle between two cells.
    /// </summary>
    public class RangeSelector
    {
        private readonly Worksheet _sheet;

        internal RangeSelector(Worksheet sheet)
        {
            _sheet = sheet;
        }

        public Range this[object cell1, object cell2]
        {
            get
            {
                var from = (Range)cell1;
                var to = (Range)cell2;
                return new Range(_sheet, Math.Min(from.Row, to.Row), Math.Min(from.Column, to.Column), Math.Max(from.LastRow, to.LastRow), Math.Max(from.LastColumn, to.LastColumn));
            }
        }
    }

    public class Range
    {
        private readonly Worksheet _sheet;

        internal Range(Worksheet sheet, int row, int column, int lastRow, int lastColumn)
        {
            _sheet = sheet;
            Row = row;
            Column = column;
            LastRow = lastRow;
            LastColumn = lastColumn;
        }

        public int Row { get; }
        public int Column { get; }
        internal int LastRow { get; }
        internal int LastColumn { get; }

        public Font Font { get; } = new Font();
        public Interior Interior { get; } = new Interior();
        public object HorizontalAlignment { get; set; }
        public object NumberFormat { get; set; }
        public bool MergeCells { get; private set; }

        public Range EntireColumn => new Range(_sheet, 1, Column, int.MaxValue, LastColumn);

        /// <summary>
        /// Cells[row, column] (relative to this range's first cell); Rows[row, Missing] gives a
        /// whole row. Setting it writes the cell's value.
        /// </summary>
        public dynamic this[object row, object column]
        {
            get
            {
                int r = Row + Convert.ToInt32(row) - 1;
                if (column == null || column == Type.Missing)
                    return new Range(_sheet, r, 1, r, int.MaxValue);
                int c = Column + Convert.ToInt32(column) - 1;
                return new Range(_sheet, r, c, r, c);
            }
            set
            {
                ((Range)this[row, column]).Value2 = value;
            }
        }

        /// <summary>
        /// A single value fills every cell; a two-dimensional array fills the range from its first
        /// cell.
        /// </summary>
        public object Value2
        {
            get
            {
                _sheet.CellValues.TryGetValue(Tuple.Create(Row, Column), out object value);
                return value;
            }
            set
            {
                if (value is object[,] values)
                {
                    for (int r = 0; r < values.GetLength(0); r++)
                        for (int c = 0; c < values.GetLength(1); c++)
                            _sheet.CellValues[Tuple.Create(Row + r, Column + c)] = values[r, c];
                }
                else
                {
                    for (int r = Row; r <= LastRow && r < Row + 100000; r++)
                        for (int c = Column; c <= LastColumn && c < Column + 1000; c++)
                            _sheet.CellValues[Tuple.Create(r, c)] = value;
                }
            }
        }

        public object Value
        {
            get { return Value2; }
            set { Value2 = value; }
        }

        public object Merge(object Across)
        {
            MergeCells = true;
            return null;
        }

        public object BorderAround(object LineStyle, XlBorderWeight Weight, XlColorIndex ColorIndex, object Color)
        {
            return null;
        }

        public object Activate()
        {
            return null;
        }

        public object Select()
        {
            return null;
        }

        public object AutoFilter(object Field, object Criteria1, XlAutoFilterOperator Operator, object Criteria2, object VisibleDropDown)
        {
            return null;
        }

        public object AutoFit()
        {
            return null;
        }
    }

    public class Font
    {
        public object Size { get; set; }
        public object Bold { get; set; }
        public object Color { get; set; }
        public object Name { get; set; }
    }

    public class Interior
    {
        public object Color { get; set; }
    }
}
