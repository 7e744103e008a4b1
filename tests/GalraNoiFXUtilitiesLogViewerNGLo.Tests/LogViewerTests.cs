using System;
using System.IO;
using System.IO.Compression;
using System.Linq;
using System.Reflection;
using System.Threading;
using System.Windows.Forms;
using System.Xml.Linq;
using GalraNo.Core.Logging;
using GalraNo.iFX.Utilities.LogViewer.NGLogViewer;
using Infragistics.Win.UltraWinGrid;
using Xunit;

[assembly: CollectionBehavior(DisableTestParallelization = true)]

namespace GalraNo.iFX.Utilities.LogViewer.Tests
{
    public class LogViewerTests : IDisposable
    {
        private readonly string folder = Path.Combine(Path.GetTempPath(), "logviewer-" + Guid.NewGuid().ToString("N"));

        public void Dispose()
        {
            Directory.Delete(folder, true);
        }

        /// <summary>Writes three events through the program's log writer; returns the path as TraceForm gives it.</summary>
        private string WriteProgramLog()
        {
            var writer = new TextLogWriter("LogViewerTests", Path.Combine(folder, "App.log"), Path.Combine(folder, "Archive"));
            writer.WriteMessage(new QueueMsg("Audit Reporting Tool started.", LogLevel.Info));
            Thread.Sleep(5);
            writer.WriteMessage(new QueueMsg("Query <failed> & \"stopped\"\nsecond line", LogLevel.Error));
            Thread.Sleep(5);
            writer.WriteMessage(new QueueMsg("Report shown.", LogLevel.Info));
            writer.Dispose();
            return folder + "\\App.log";
        }

        private static UltraGrid GridOf(Control control) =>
            control as UltraGrid ?? control.Controls.Cast<Control>().Select(GridOf).FirstOrDefault(g => g != null);

        private static string[] VisibleCaptions(UltraGrid grid) =>
            grid.DisplayLayout.Bands[0].Columns.Where(c => !c.HiddenResolved).OrderBy(c => c.Header.VisiblePosition).Select(c => c.Header.Caption).ToArray();

        private static string[] VisibleLevels(UltraGrid grid) =>
            grid.Rows.Cast<UltraGridRow>().Where(r => !r.HiddenResolved).Select(r => (string)r.Cells["logInfoLevel"].Value).ToArray();

        [Fact]
        public void DisplayData_ShowsOneRowPerLoggedEvent()
        {
            Directory.CreateDirectory(folder);
            string path = WriteProgramLog();
            using (var viewer = new LogViewerControl())
            {
                viewer.Message = string.Empty;
                viewer.DisplayData(path);
                UltraGrid grid = GridOf(viewer);

                Assert.Equal(new[] { "Info", "Error", "Info" }, VisibleLevels(grid));
                UltraGridRow error = grid.Rows[1];
                Assert.Equal("Query <failed> & \"stopped\"\nsecond line", error.Cells["logMessage"].Value);
                Assert.Matches(@"^\d{4}-\d\d-\d\d \d\d:\d\d:\d\d\.\d{3}$", (string)error.Cells["strDateTime"].Value);
                Assert.Equal("App.log", error.Cells["shortfileName"].Value);
                Assert.Equal("", error.Cells["correlationId"].Value);
                // Single-file mode: no file name column; correlation ID and full path stay hidden.
                Assert.Equal(new[] { "Date Time", "Level", "Message" }, VisibleCaptions(grid));
            }
        }

        [Fact]
        public void DisplayData_ShowsCorrelationIdsAndCutsLongMessages()
        {
            Directory.CreateDirectory(folder);
            string path = Path.Combine(folder, "Service.log");
            File.WriteAllText(path,
                "<event><datetime>2024-03-05 14:07:09.250</datetime><level>Trace</level><message>" + new string('m', 30005) + "</message><correlationId>c-42</correlationId></event>" +
                "<event><datetime>2024-03-05 14:07:10.000</datetime><level>Info</level><encrypted>false</encrypted><message>plain</message></event>");
            using (var viewer = new LogViewerControl())
            {
                viewer.ShowCorrelationIDs();
                viewer.DisplayData(path);
                UltraGrid grid = GridOf(viewer);

                Assert.Equal(new[] { "Date Time", "Level", "Correlation ID", "Message" }, VisibleCaptions(grid));
                Assert.Equal("2024-03-05 14:07:09.250", grid.Rows[0].Cells["strDateTime"].Value);
                Assert.Equal("c-42", grid.Rows[0].Cells["correlationId"].Value);
                Assert.Equal(30000, ((string)grid.Rows[0].Cells["logMessage"].Value).Length);
                Assert.Equal("plain", grid.Rows[1].Cells["logMessage"].Value);
            }
        }

        [Fact]
        public void CsvExport_KeepsAMessageWithCommasAndQuotesInOneField()
        {
            Directory.CreateDirectory(folder);
            string path = Path.Combine(folder, "Service.log");
            File.WriteAllText(path,
                "<event><datetime>2024-03-05 14:07:09.250</datetime><level>Error</level><message>Report \"North, South\" failed</message></event>");
            string csv = Path.Combine(folder, "Trace.csv");
            using (var viewer = new LogViewerControl())
            {
                viewer.DisplayData(path);
                // The Save dialog is answered with the export's path once it is open.
                var answer = new System.Windows.Forms.Timer { Interval = 200 };
                answer.Tick += (s, e) =>
                {
                    answer.Stop();
                    Form dialog = Application.OpenForms.Cast<Form>().Last();
                    try
                    {
                        dialog.Controls.OfType<ComboBox>().Single(c => c.DropDownStyle == ComboBoxStyle.DropDown).Text = csv;
                        dialog.Controls.OfType<Button>().Single(b => b.Text == "Save").PerformClick();
                    }
                    catch (InvalidOperationException)
                    {
                        // No such dialog: cancel it rather than leave the test waiting.
                        dialog.Close();
                    }
                };
                answer.Start();
                typeof(NGLogViewerBase).GetMethod("convertUG_To_CSV", BindingFlags.Instance | BindingFlags.NonPublic).Invoke(viewer, null);
            }

            Assert.Equal(new[] { "Date\\Time,Level,Message", " 2024-03-05 14:07:09.250,Error,\"Report \"\"North, South\"\" failed\"" }, File.ReadAllLines(csv));
        }

        [Fact]
        public void LevelFilter_HidesRowsAndExportWritesTheShownRows()
        {
            Directory.CreateDirectory(folder);
            string path = WriteProgramLog();
            using (var form = new Form())
            using (var viewer = new LogViewerControl())
            {
                form.Controls.Add(viewer);
                form.Show();
                viewer.DisplayData(path);
                UltraGrid grid = GridOf(viewer);
                UltraGridColumn level = grid.DisplayLayout.Bands[0].Columns["logInfoLevel"];

                grid.DisplayLayout.Bands[0].ColumnFilters[level].FilterConditions.Add(FilterComparisionOperator.Equals, "Error");

                Assert.Equal(new[] { "Error" }, VisibleLevels(grid));
                Assert.Equal(System.Drawing.Color.PaleGreen, level.Header.Appearance.BackColor);

                // The export the Excel button starts (its Office check and save dialog aside).
                string workbook = Path.Combine(folder, "Trace.Export.xlsx");
                typeof(NGLogViewerBase).GetField("statusForm", BindingFlags.Instance | BindingFlags.NonPublic).SetValue(viewer, new StatusForm("", true));
                typeof(NGLogViewerBase).GetMethod("SaveToExcelThread", BindingFlags.Instance | BindingFlags.NonPublic).Invoke(viewer, new object[] { workbook });

                using (var zip = ZipFile.OpenRead(workbook))
                {
                    XNamespace x = "http://schemas.openxmlformats.org/spreadsheetml/2006/main";
                    var book = XDocument.Load(zip.GetEntry("xl/workbook.xml").Open());
                    Assert.Equal("Trace", (string)book.Descendants(x + "sheet").Single().Attribute("name"));
                    var rows = XDocument.Load(zip.GetEntry("xl/worksheets/sheet1.xml").Open()).Descendants(x + "row")
                        .Select(r => r.Descendants(x + "t").Select(t => t.Value).ToArray()).ToArray();
                    Assert.Equal(2, rows.Length);
                    Assert.Equal(new[] { "Date Time", "Level", "Message" }, rows[0]);
                    Assert.Equal(grid.Rows[1].Cells["strDateTime"].Value, rows[1][0]);
                    Assert.Equal(new[] { "Error", "Query <failed> & \"stopped\"\nsecond line" }, rows[1].Skip(1));
                }
            }
        }
    }
}
