// Stands in for Infragistics UltraChart (UltraWinChart and the UltraChart.* namespaces): a
// control that reads a DataTable and draws its numbers as bars, columns, lines, areas or pie
// slices, reports clicks on a drawn item, and keeps the appearance settings callers set.
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Data;
using System.Drawing;
using System.Drawing.Printing;
using System.Globalization;
using System.Linq;
using System.Windows.Forms;
using Infragistics.UltraChart.Data.Series;
using Infragistics.UltraChart.Resources.Appearance;
using Infragistics.UltraChart.Shared.Events;
using Infragistics.UltraChart.Shared.Styles;

namespace Infragistics.UltraChart.Shared.Styles
{
    public enum ChartType { AreaChart, BarChart, ColumnChart, LineChart, PieChart, DoughnutChart, StackAreaChart, StackBarChart, StackColumnChart, StackLineChart, FunnelChart, PyramidChart, PieChart3D, DoughnutChart3D, FunnelChart3D, PyramidChart3D, ConeChart3D }
    public enum LineDrawStyle { Dot }
    public enum AxisLabelLayoutBehaviors { None, Auto }
    public enum TextOrientation { Horizontal, VerticalLeftFacing }
    public enum AxisTickStyle { Smart }
    public enum AxisItemLabelFormat { }
    public enum PaintElementType { None }
    public enum ColorModels { LinearRange }
    public enum PieLabelFormat { }
    public enum LegendLocation { }
    public enum TooltipDisplay { }
    public enum AxisNumber { X_Axis, Y_Axis }
    public enum AxisDataType { String, Numeric }
}

namespace Infragistics.UltraChart.Core.Layers
{
    public enum SetLabelAxisType { ContinuousData }
}

namespace Infragistics.UltraChart.Data.Series
{
    public interface ISeries
    {
        string Label { get; set; }
    }
}

namespace Infragistics.UltraChart.Shared.Events
{
    public class ChartDataEventArgs : EventArgs
    {
        public ChartDataEventArgs(int row, int column, string rowLabel) { DataRow = row; DataColumn = column; RowLabel = rowLabel; }
        public int DataRow { get; }
        public int DataColumn { get; }
        public string RowLabel { get; }
    }
    public delegate void ChartDataClickedEventHandler(object sender, ChartDataEventArgs e);

    public class ChartDataInvalidEventArgs : EventArgs
    {
        public ChartDataInvalidEventArgs(string text) { Text = text; }
        public string Text { get; set; }
    }
    public delegate void ChartDataInvalidEventHandler(object sender, ChartDataInvalidEventArgs e);
}

namespace Infragistics.UltraChart.Resources.Appearance
{
    public class Margins { public int Left { get; set; } public int Right { get; set; } public int Top { get; set; } public int Bottom { get; set; } }
    public class PaintElement { public PaintElementType ElementType { get; set; } public Color Fill { get; set; } }
    public class GradientEffect { }
    public class EffectsCollection : List<object> { }
    public class EffectsAppearance { public EffectsCollection Effects { get; } = new EffectsCollection(); }
    public class View3DAppearance { public float EdgeSize { get; set; } public float Scale { get; set; } public float XRotation { get; set; } public float YRotation { get; set; } public float ZRotation { get; set; } }
    public class GridLinesAppearance { public byte AlphaLevel { get; set; } public Color Color { get; set; } public LineDrawStyle DrawStyle { get; set; } public bool Visible { get; set; } }
    public class LabelLayout { public AxisLabelLayoutBehaviors Behavior { get; set; } }
    public class SeriesLabelsAppearance
    {
        public Font Font { get; set; } public Color FontColor { get; set; } public string FormatString { get; set; } public StringAlignment HorizontalAlign { get; set; }
        public StringAlignment VerticalAlign { get; set; } public TextOrientation Orientation { get; set; } public LabelLayout Layout { get; } = new LabelLayout(); public bool Visible { get; set; } = true;
    }
    public class AxisLabelAppearance : SeriesLabelsAppearance
    {
        public string ItemFormatString { get; set; }
        public void ResetVisible() => Visible = true;
        public AxisItemLabelFormat ItemFormat { get; set; }
        public SeriesLabelsAppearance SeriesLabels { get; } = new SeriesLabelsAppearance();
    }
    public class AxisAppearance
    {
        public AxisLabelAppearance Labels { get; } = new AxisLabelAppearance();
        public GridLinesAppearance MajorGridLines { get; } = new GridLinesAppearance();
        public GridLinesAppearance MinorGridLines { get; } = new GridLinesAppearance();
        public int LineThickness { get; set; } = 1;
        public AxisTickStyle TickmarkStyle { get; set; }
        public double TickmarkInterval { get; set; }
        public int Extent { get; set; }
        public bool Visible { get; set; } = true;
    }
    public class AxisItem : AxisAppearance
    {
        public string Key { get; set; }
        public AxisDataType DataType { get; set; }
        public AxisNumber OrientationType { get; set; }
        public Core.Layers.SetLabelAxisType SetLabelAxisType { get; set; }
    }
    public class AxisCollection
    {
        public AxisAppearance X { get; } = new AxisAppearance();
        public AxisAppearance Y { get; } = new AxisAppearance();
        public AxisAppearance Z { get; } = new AxisAppearance();
        public AxisAppearance X2 { get; } = new AxisAppearance();
        public AxisAppearance Y2 { get; } = new AxisAppearance();
        public AxisAppearance Z2 { get; } = new AxisAppearance();
        public Color BackColor { get; set; }
        public PaintElement PE { get; set; }
    }
    public class LegendAppearance
    {
        public Font Font { get; set; }
        public bool Visible { get; set; }
        public LegendLocation Location { get; set; }
        public int BorderThickness { get; set; }
        public Margins Margins { get; } = new Margins();
        public int SpanPercentage { get; set; } = 25;
    }
    public class TitleAppearance
    {
        public Font Font { get; set; }
        public string Text { get; set; }
        public StringAlignment HorizontalAlign { get; set; }
        public Margins Margins { get; } = new Margins();
    }
    public class TooltipsAppearance { public TooltipDisplay Display { get; set; } public Color HighlightFillColor { get; set; } public Color HighlightOutlineColor { get; set; } }
    public class ColorAppearance { public byte AlphaLevel { get; set; } = 255; public ColorModels ModelStyle { get; set; } public Color[] CustomPalette { get; set; } }
    public class BorderAppearance { public int Thickness { get; set; } }
    public class ChartLabelsAppearance { public string FormatString { get; set; } public PieLabelFormat Format { get; set; } public Font Font { get; set; } }
    public class PieChartAppearance
    {
        public ChartLabelsAppearance Labels { get; } = new ChartLabelsAppearance();
        public int BreakDistancePercentage { get; set; }
        public double OthersCategoryPercent { get; set; }
        public string OthersCategoryText { get; set; }
        public int PieThickness { get; set; }
        public int RadiusFactor { get; set; } = 100;
        public int StartAngle { get; set; }
        /// <summary>Column whose numbers make the slices; -1 for the first numeric column.</summary>
        public int ColumnIndex { get; set; } = -1;
        public bool BreakAllSlices { get; set; }
    }
    public class ChartLayerAppearance { public string AxisXKey { get; set; } public string AxisYKey { get; set; } public string AxisY2Key { get; set; } public string ChartAreaKey { get; set; } public ChartType ChartType { get; set; } public string Key { get; set; } }
    public class ChartArea { public List<AxisItem> Axes { get; } = new List<AxisItem>(); public PaintElement GridPE { get; set; } public PaintElement PE { get; set; } public string Key { get; set; } }
    public class CompositeLegend { public string ChartLayerList { get; set; } }
    public class NumericDataPoint { public double Value { get; set; } public string Label { get; set; } public bool Empty { get; set; } public PaintElement PE { get; set; } }
    public class NumericSeries : ISeries { public string Key { get; set; } public string Label { get; set; } public List<NumericDataPoint> Points { get; } = new List<NumericDataPoint>(); }
    public class SeriesCollection : List<ISeries> { }
    public class CompositeChartAppearance
    {
        public List<ChartArea> ChartAreas { get; } = new List<ChartArea>();
        public List<ChartLayerAppearance> ChartLayers { get; } = new List<ChartLayerAppearance>();
        public List<CompositeLegend> Legends { get; } = new List<CompositeLegend>();
        public SeriesCollection Series { get; } = new SeriesCollection();
    }
}

namespace Infragistics.UltraChart.Data
{
    /// <summary>The chart's data: a table whose numeric columns are drawn, one row per item.</summary>
    public class ChartDataAppearance
    {
        private readonly Win.UltraWinChart.UltraChart chart;
        private string[] columnLabels = new string[0], rowLabels;
        private readonly HashSet<int> excluded = new HashSet<int>();
        internal ChartDataAppearance(Win.UltraWinChart.UltraChart chart) { this.chart = chart; }
        public object DataSource { get; set; }
        public string DataMember { get; set; }
        public bool UseRowLabelsColumn { get; set; }
        public int RowLabelsColumn { get; set; } = -1;
        internal DataTable Table { get; private set; }
        public void DataBind()
        {
            Table = DataSource as DataTable ?? (DataSource as DataView)?.ToTable()
                ?? (DataSource is DataSet ds && ds.Tables.Count > 0 ? (string.IsNullOrEmpty(DataMember) ? ds.Tables[0] : ds.Tables[DataMember]) : null);
            chart.Invalidate();
        }
        public void SetColumnLabels(string[] labels) { columnLabels = labels ?? new string[0]; chart.Invalidate(); }
        public string[] GetColumnLabels() => columnLabels;
        public void SetRowLabels(string[] labels) { rowLabels = labels; chart.Invalidate(); }
        public void IncludeColumn(int column, bool include) { if (include) excluded.Remove(column); else excluded.Add(column); chart.Invalidate(); }

        internal List<int> ValueColumns()
        {
            var result = new List<int>();
            if (Table == null) return result;
            for (int c = 0; c < Table.Columns.Count; c++)
            {
                if (excluded.Contains(c) || (UseRowLabelsColumn && c == RowLabelsColumn)) continue;
                var t = Table.Columns[c].DataType;
                if (t == typeof(string) || t == typeof(DateTime) || t == typeof(bool)) continue;
                result.Add(c);
            }
            return result;
        }

        internal string RowLabel(int row) => rowLabels != null && row < rowLabels.Length ? rowLabels[row]
            : UseRowLabelsColumn && RowLabelsColumn >= 0 && RowLabelsColumn < Table.Columns.Count ? Convert.ToString(Table.Rows[row][RowLabelsColumn], CultureInfo.CurrentCulture) : (row + 1).ToString(CultureInfo.CurrentCulture);

        internal string ColumnLabel(int column) => column < columnLabels.Length && columnLabels[column] != null ? columnLabels[column] : Table.Columns[column].ColumnName;

        internal static double Number(object v) => v == null || v is DBNull ? 0 : Convert.ToDouble(v, CultureInfo.CurrentCulture);
    }
}

namespace Infragistics.Win.UltraWinChart
{
    using Infragistics.UltraChart.Data;

    /// <summary>Draws the bound table; each drawn item remembers its row and column for clicks.</summary>
    public class UltraChart : Control, ISupportInitialize
    {
        private static readonly Color[] Palette = { Color.SteelBlue, Color.IndianRed, Color.SeaGreen, Color.Goldenrod, Color.MediumPurple, Color.Chocolate, Color.CadetBlue, Color.OliveDrab, Color.Crimson, Color.SlateGray };
        private readonly List<Tuple<Region, int, int, double>> hits = new List<Tuple<Region, int, int, double>>();
        private ChartType chartType = ChartType.ColumnChart;
        private Tuple<Region, int, int, double> over;

        public UltraChart()
        {
            SetStyle(ControlStyles.AllPaintingInWmPaint | ControlStyles.OptimizedDoubleBuffer | ControlStyles.UserPaint | ControlStyles.ResizeRedraw, true);
            Data = new ChartDataAppearance(this);
        }

        public ChartDataAppearance Data { get; }
        public object DataSource { get => Data.DataSource; set { Data.DataSource = value; Data.DataBind(); } }
        public ChartType ChartType { get => chartType; set { chartType = value; Invalidate(); } }
        public AxisCollection Axis { get; } = new AxisCollection();
        public LegendAppearance Legend { get; } = new LegendAppearance();
        public TitleAppearance TitleTop { get; } = new TitleAppearance();
        public TitleAppearance TitleBottom { get; } = new TitleAppearance();
        public TooltipsAppearance Tooltips { get; } = new TooltipsAppearance();
        public ColorAppearance ColorModel { get; } = new ColorAppearance();
        public BorderAppearance Border { get; } = new BorderAppearance();
        public EffectsAppearance Effects { get; } = new EffectsAppearance();
        public CompositeChartAppearance CompositeChart { get; } = new CompositeChartAppearance();
        public SeriesCollection Series => CompositeChart.Series;
        public View3DAppearance Transform3D { get; set; } = new View3DAppearance();
        public PieChartAppearance PieChart { get; set; } = new PieChartAppearance();
        public PieChartAppearance PieChart3D { get; set; } = new PieChartAppearance();
        public PieChartAppearance DoughnutChart { get; set; } = new PieChartAppearance();
        public PieChartAppearance FunnelChart { get; set; } = new PieChartAppearance();
        public PieChartAppearance PyramidChart { get; set; } = new PieChartAppearance();
        public PieChartAppearance ConeChart3D { get; set; } = new PieChartAppearance();
        public PieChartAppearance DoughnutChart3D { get; set; } = new PieChartAppearance();
        public PieChartAppearance FunnelChart3D { get; set; } = new PieChartAppearance();
        public PieChartAppearance PyramidChart3D { get; set; } = new PieChartAppearance();

        public void DataBind() => Data.DataBind();

        /// <summary>Reads a preset file: an XML document whose root may carry ChartType and LegendVisible.</summary>
        public void LoadPreset(string fileName, bool ignoreCase)
        {
            var root = System.Xml.Linq.XDocument.Load(fileName).Root;
            var type = (string)root.Attribute("ChartType");
            if (type != null) ChartType = (ChartType)Enum.Parse(typeof(ChartType), type, ignoreCase);
            var legend = (string)root.Attribute("LegendVisible");
            if (legend != null) Legend.Visible = bool.Parse(legend);
        }

        private PieChartAppearance PieAppearance
        {
            get
            {
                switch (chartType)
                {
                    case ChartType.PieChart3D: return PieChart3D;
                    case ChartType.DoughnutChart: return DoughnutChart;
                    case ChartType.DoughnutChart3D: return DoughnutChart3D;
                    case ChartType.FunnelChart: return FunnelChart;
                    case ChartType.FunnelChart3D: return FunnelChart3D;
                    case ChartType.PyramidChart: return PyramidChart;
                    case ChartType.PyramidChart3D: return PyramidChart3D;
                    case ChartType.ConeChart3D: return ConeChart3D;
                    default: return PieChart;
                }
            }
        }
        public string EmptyChartText { get; set; }

        public event ChartDataClickedEventHandler ChartDataClicked;
        public event ChartDataClickedEventHandler ChartDataDoubleClicked;
        public event ChartDataClickedEventHandler DataItemOver;
        public event ChartDataClickedEventHandler DataItemOut;
        public event ChartDataInvalidEventHandler InvalidDataReceived;

        public void BeginInit() { }
        public void EndInit() { }

        public void PrintChart() => PrintChart(null, null);

        public void PrintChart(PrinterSettings printer, PageSettings page)
        {
            using (var doc = new PrintDocument())
            {
                if (printer != null) doc.PrinterSettings = printer;
                if (page != null) doc.DefaultPageSettings = page;
                doc.PrintPage += (s, e) => { Draw(e.Graphics, e.MarginBounds, false); e.HasMorePages = false; };
                doc.Print();
            }
        }

        public void CopyToClipboard() { using (var bmp = ToBitmap()) Clipboard.SetImage(bmp); }
        public void SaveTo(string fileName, System.Drawing.Imaging.ImageFormat format) { using (var bmp = ToBitmap()) bmp.Save(fileName, format); }
        private Bitmap ToBitmap() { var bmp = new Bitmap(Math.Max(1, Width), Math.Max(1, Height)); using (var g = Graphics.FromImage(bmp)) Draw(g, new Rectangle(Point.Empty, bmp.Size), false); return bmp; }

        protected override void OnPaint(PaintEventArgs e) { base.OnPaint(e); Draw(e.Graphics, ClientRectangle, true); }

        private Color ColorOf(int i) => ColorModel.CustomPalette != null && ColorModel.CustomPalette.Length > 0 ? ColorModel.CustomPalette[i % ColorModel.CustomPalette.Length] : Palette[i % Palette.Length];

        private void Draw(Graphics g, Rectangle bounds, bool keepHits)
        {
            if (keepHits) { foreach (var h in hits) h.Item1.Dispose(); hits.Clear(); }
            g.SmoothingMode = System.Drawing.Drawing2D.SmoothingMode.AntiAlias;
            var table = Data.Table;
            var cols = Data.ValueColumns();
            var area = bounds;
            if (!string.IsNullOrEmpty(TitleTop.Text)) { var f = TitleTop.Font ?? Font; TextRenderer.DrawText(g, TitleTop.Text, f, new Rectangle(area.X, area.Y, area.Width, f.Height + 4), ForeColor); area.Y += f.Height + 4; area.Height -= f.Height + 4; }
            if (table == null || table.Rows.Count == 0 || cols.Count == 0)
            {
                if (table != null && cols.Count == 0 && table.Rows.Count > 0) InvalidDataReceived?.Invoke(this, new ChartDataInvalidEventArgs(EmptyChartText));
                TextRenderer.DrawText(g, EmptyChartText ?? "", Font, area, ForeColor, TextFormatFlags.HorizontalCenter | TextFormatFlags.VerticalCenter);
                return;
            }
            bool pie = chartType == ChartType.PieChart || chartType == ChartType.PieChart3D || chartType == ChartType.DoughnutChart || chartType == ChartType.DoughnutChart3D
                || chartType == ChartType.FunnelChart || chartType == ChartType.FunnelChart3D || chartType == ChartType.PyramidChart || chartType == ChartType.PyramidChart3D || chartType == ChartType.ConeChart3D;
            var legend = new List<Tuple<string, Color>>();
            if (pie) DrawPie(g, ref area, table, cols.Contains(PieAppearance.ColumnIndex) ? PieAppearance.ColumnIndex : cols[0], legend, keepHits);
            else DrawSeries(g, area, table, cols, legend, keepHits);
            if (Legend.Visible && legend.Count > 0)
            {
                var f = Legend.Font ?? Font;
                int y = bounds.Y + Legend.Margins.Top % Math.Max(1, bounds.Height), x = bounds.Right - bounds.Width * Legend.SpanPercentage / 100;
                foreach (var item in legend)
                {
                    using (var b = new SolidBrush(item.Item2)) g.FillRectangle(b, x, y + 2, 10, 10);
                    TextRenderer.DrawText(g, item.Item1, f, new Point(x + 14, y), ForeColor);
                    y += f.Height + 2;
                }
            }
        }

        private void DrawPie(Graphics g, ref Rectangle area, DataTable table, int col, List<Tuple<string, Color>> legend, bool keepHits)
        {
            double total = table.Rows.Cast<DataRow>().Sum(r => Math.Abs(ChartDataAppearance.Number(r[col])));
            if (Legend.Visible) area.Width -= area.Width * Legend.SpanPercentage / 100;
            int size = Math.Max(1, Math.Min(area.Width, area.Height) - 10);
            var rect = new Rectangle(area.X + (area.Width - size) / 2, area.Y + (area.Height - size) / 2, size, size);
            var look = PieAppearance;
            float start = look.StartAngle;
            int gap = look.BreakAllSlices ? Math.Max(2, size * Math.Max(look.BreakDistancePercentage, 5) / 200) : 0;
            rect.Inflate(-gap, -gap);
            for (int r = 0; r < table.Rows.Count; r++)
            {
                double v = Math.Abs(ChartDataAppearance.Number(table.Rows[r][col]));
                float sweep = total == 0 ? 0 : (float)(360 * v / total);
                var color = ColorOf(r);
                using (var path = new System.Drawing.Drawing2D.GraphicsPath())
                {
                    double mid = (start + sweep / 2) * Math.PI / 180;
                    var slice = rect;
                    slice.Offset((int)(gap * Math.Cos(mid)), (int)(gap * Math.Sin(mid)));
                    if (sweep > 0) path.AddPie(slice, start, sweep);
                    using (var b = new SolidBrush(color)) g.FillPath(b, path);
                    if (keepHits) hits.Add(Tuple.Create(new Region(path), r, col, v));
                }
                legend.Add(Tuple.Create(Data.RowLabel(r), color));
                if (!string.IsNullOrEmpty(look.Labels.FormatString) && sweep > 0)
                {
                    double mid = (start + sweep / 2) * Math.PI / 180;
                    var text = FormatLabel(look.Labels.FormatString, Data.RowLabel(r), v, total == 0 ? 0 : 100 * v / total);
                    var at = new Point(rect.X + size / 2 + (int)(size * 0.35 * Math.Cos(mid)), rect.Y + size / 2 + (int)(size * 0.35 * Math.Sin(mid)));
                    var sz = TextRenderer.MeasureText(text, look.Labels.Font ?? Font);
                    TextRenderer.DrawText(g, text, look.Labels.Font ?? Font, new Point(at.X - sz.Width / 2, at.Y - sz.Height / 2), ForeColor);
                }
                start += sweep;
            }
            if (chartType == ChartType.DoughnutChart || chartType == ChartType.DoughnutChart3D)
                using (var b = new SolidBrush(BackColor)) g.FillEllipse(b, rect.X + size / 4, rect.Y + size / 4, size / 2, size / 2);
        }

        private void DrawSeries(Graphics g, Rectangle area, DataTable table, List<int> cols, List<Tuple<string, Color>> legend, bool keepHits)
        {
            bool horizontal = chartType == ChartType.BarChart || chartType == ChartType.StackBarChart;
            bool stacked = chartType.ToString().StartsWith("Stack", StringComparison.Ordinal);
            bool line = chartType == ChartType.LineChart || chartType == ChartType.StackLineChart || chartType == ChartType.AreaChart || chartType == ChartType.StackAreaChart;
            if (Legend.Visible) area.Width -= area.Width * Legend.SpanPercentage / 100;
            var plot = Rectangle.Inflate(area, -30, -20);
            if (plot.Width <= 0 || plot.Height <= 0) return;
            double max = 0;
            foreach (DataRow row in table.Rows)
                max = Math.Max(max, stacked ? cols.Sum(c => Math.Max(0, ChartDataAppearance.Number(row[c]))) : cols.Max(c => ChartDataAppearance.Number(row[c])));
            if (max <= 0) max = 1;
            g.DrawLine(Pens.Gray, plot.Left, plot.Bottom, plot.Right, plot.Bottom);
            g.DrawLine(Pens.Gray, plot.Left, plot.Top, plot.Left, plot.Bottom);
            var valueAxis = horizontal ? Axis.X : Axis.Y;
            if (valueAxis.Visible && valueAxis.Labels.Visible && !string.IsNullOrEmpty(valueAxis.Labels.ItemFormatString))
                for (int t = 0; t <= 4; t++)
                {
                    var text = FormatLabel(valueAxis.Labels.ItemFormatString, "", max * t / 4, 100.0 * t / 4);
                    var f = valueAxis.Labels.Font ?? Font;
                    if (horizontal) TextRenderer.DrawText(g, text, f, new Point(plot.Left + plot.Width * t / 4, plot.Bottom + 2), valueAxis.Labels.FontColor.IsEmpty ? ForeColor : valueAxis.Labels.FontColor);
                    else TextRenderer.DrawText(g, text, f, new Rectangle(area.X, plot.Bottom - plot.Height * t / 4 - 7, 28, 14), valueAxis.Labels.FontColor.IsEmpty ? ForeColor : valueAxis.Labels.FontColor, TextFormatFlags.Right);
                }
            int n = table.Rows.Count;
            float slot = (horizontal ? plot.Height : plot.Width) / (float)n;
            var previous = new PointF?[cols.Count];
            for (int r = 0; r < n; r++)
            {
                double offset = 0;
                for (int k = 0; k < cols.Count; k++)
                {
                    double v = ChartDataAppearance.Number(table.Rows[r][cols[k]]);
                    float len = (float)((horizontal ? plot.Width : plot.Height) * Math.Max(0, v) / max);
                    float off = (float)((horizontal ? plot.Width : plot.Height) * offset / max);
                    float thick = stacked || line ? slot * 0.7f : slot * 0.7f / cols.Count;
                    float pos = (horizontal ? plot.Top : plot.Left) + r * slot + slot * 0.15f + (stacked || line ? 0 : k * thick);
                    RectangleF rect = horizontal ? new RectangleF(plot.Left + off, pos, len, thick) : new RectangleF(pos, plot.Bottom - off - len, thick, len);
                    var color = ColorOf(k);
                    if (line)
                    {
                        var pt = horizontal ? new PointF(rect.Right, pos + thick / 2) : new PointF(pos + thick / 2, rect.Top);
                        using (var pen = new Pen(color, 2)) if (previous[k].HasValue) g.DrawLine(pen, previous[k].Value, pt);
                        previous[k] = pt;
                        rect = new RectangleF(pt.X - 4, pt.Y - 4, 8, 8);
                        using (var b = new SolidBrush(color)) g.FillEllipse(b, rect);
                    }
                    else using (var b = new SolidBrush(color)) g.FillRectangle(b, rect);
                    if (keepHits) hits.Add(Tuple.Create(new Region(rect), r, cols[k], v));
                    if (stacked) offset += Math.Max(0, v);
                }
                var label = Data.RowLabel(r);
                if (horizontal) TextRenderer.DrawText(g, label, Font, new Rectangle(area.X, (int)(plot.Top + r * slot), 28, (int)slot), ForeColor, TextFormatFlags.Right | TextFormatFlags.VerticalCenter);
                else TextRenderer.DrawText(g, label, Font, new Rectangle((int)(plot.Left + r * slot), plot.Bottom + 2, (int)slot, 18), ForeColor, TextFormatFlags.HorizontalCenter);
            }
            for (int k = 0; k < cols.Count; k++) legend.Add(Tuple.Create(Data.ColumnLabel(cols[k]), ColorOf(k)));
        }

        /// <summary>Fills a label template: &lt;ITEM_LABEL&gt;, &lt;DATA_VALUE:format&gt; and &lt;PERCENT_VALUE:format&gt;.</summary>
        private static string FormatLabel(string template, string item, double value, double percent)
        {
            return System.Text.RegularExpressions.Regex.Replace(template, "<(ITEM_LABEL|DATA_VALUE|PERCENT_VALUE)(?::([^>]*))?>", m =>
                m.Groups[1].Value == "ITEM_LABEL" ? item
                : (m.Groups[1].Value == "DATA_VALUE" ? value : percent).ToString(m.Groups[2].Success ? m.Groups[2].Value : "G", CultureInfo.CurrentCulture));
        }

        private Tuple<Region, int, int, double> HitAt(Point pt) { using (var g = CreateGraphics()) return hits.LastOrDefault(h => h.Item1.IsVisible(pt, g)); }
        private ChartDataEventArgs ArgsOf(Tuple<Region, int, int, double> h) => new ChartDataEventArgs(h.Item2, h.Item3, Data.RowLabel(h.Item2));

        protected override void OnMouseClick(MouseEventArgs e)
        {
            base.OnMouseClick(e);
            var h = HitAt(e.Location);
            if (h != null) ChartDataClicked?.Invoke(this, ArgsOf(h));
        }

        protected override void OnMouseDoubleClick(MouseEventArgs e)
        {
            base.OnMouseDoubleClick(e);
            var h = HitAt(e.Location);
            if (h != null) ChartDataDoubleClicked?.Invoke(this, ArgsOf(h));
        }

        protected override void OnMouseMove(MouseEventArgs e)
        {
            base.OnMouseMove(e);
            var h = HitAt(e.Location);
            if (h == over) return;
            if (over != null) DataItemOut?.Invoke(this, ArgsOf(over));
            over = h;
            if (h != null) DataItemOver?.Invoke(this, ArgsOf(h));
        }
    }
}
