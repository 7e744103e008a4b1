using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Threading;
using System.Threading.Tasks;
using System.Xml;
using System.Xml.Linq;
using System.Xml.Xsl;
using DocumentFormat.OpenXml.Packaging;
using DocumentFormat.OpenXml.Spreadsheet;
using GalraNo.AuditReportTool.Common;
using GalraNo.AuditReportTool.Report;
using GalraNo.Contract.Audit.Common;
using GalraNo.Core;
using Xunit;
using AuditEvent = GalraNo.AuditReportTool.Model.AuditReport.AuditEvent;

namespace GalraNoAuditReportTool.Tests
{
    public class ReportTests : IDisposable
    {
        private readonly string _folder = Path.Combine(Path.GetTempPath(), "art-" + Guid.NewGuid().ToString("N"));

        public ReportTests()
        {
            Directory.CreateDirectory(_folder);
        }

        public void Dispose()
        {
            Directory.Delete(_folder, true);
        }

        private static AuditReportResult TwoEvents() => new AuditReportResult
        {
            ReportHash = "R1",
            AuditEvents = new[]
            {
                new AuditEvent { Id = Guid.NewGuid(), CategoryId = AuditCategory.System, ActionId = AuditAction.PrintAuditReport, EventMessage = "first event", CreatedByUserFirstName = "Ann", CreatedByUserLastName = "Lee", AuditDetails = "", DataTrailCount = 1 },
                new AuditEvent { Id = Guid.NewGuid(), CategoryId = AuditCategory.System, ActionId = AuditAction.ViewAuditReport, EventMessage = "second event", CreatedByUserFirstName = "Bo", CreatedByUserLastName = "Kim", AuditDetails = "" }
            }
        };

        private static ReportGenerator Generator() => new ReportGenerator
        {
            Header = new ReportInfoData(DateTime.Now, "tester", new AuditFilterData { EnterpriseNames = Enterprises(), Actions = new[] { AuditAction.PrintAuditReport } })
        };

        private static Enterprise[] Enterprises() => new[] { new Enterprise { Id = "E1", Name = "North" } };

        [Theory]
        [InlineData(ExportType.CSV, ".csv")]
        [InlineData(ExportType.ASCII, ".txt")]
        public void Export_WritesEventsFiltersAndDataTrails(ExportType type, string extension)
        {
            var results = TwoEvents();
            var trails = new List<AuditDataTrail> { new AuditDataTrail { EventId = results.AuditEvents[0].Id, Location = "Chart", Field = "Name", OldValue = "a", NewValue = "b", Description = "renamed" } };
            string file = Path.Combine(_folder, "report" + extension);

            Generator().ExportReport(results, trails, file, type);

            var events = File.ReadAllLines(file);
            Assert.Equal(3, events.Length);
            Assert.StartsWith("Event_Id", events[0]);
            Assert.Contains("first event", events[1]);
            Assert.Contains("second event", events[2]);
            var filters = File.ReadAllText(Path.Combine(_folder, "report._Filters" + extension));
            Assert.Contains("tester", filters);
            Assert.Contains("North", filters);
            var dataTrails = File.ReadAllLines(Path.Combine(_folder, "report._DataTrails" + extension));
            Assert.Equal(2, dataTrails.Length);
            Assert.Contains("renamed", dataTrails[1]);
        }

        [Theory]
        [InlineData(ExportType.CSV, ".csv")]
        [InlineData(ExportType.ASCII, ".txt")]
        public void Export_KeepsAMarkupValueWithEncodedQuotesAndLineBreaksInOneQuotedField(ExportType type, string extension)
        {
            var results = TwoEvents();
            results.AuditEvents[0].EventMessage = "<b>Note</b> &quot;one&#10;two&quot;";
            string file = Path.Combine(_folder, "report" + extension);

            Generator().ExportReport(results, new List<AuditDataTrail>(), file, type);

            var events = File.ReadAllLines(file);
            Assert.Equal(3, events.Length);
            Assert.Contains("<b>Note</b>  one two", events[1]);
            Assert.Equal(2, events[1].Count(c => c == '"'));
        }

        [Fact]
        public void HtmlExport_FillsEveryPlaceholderOfTheTemplate()
        {
            string file = Path.Combine(_folder, "report.html");

            Generator().ExportReport(TwoEvents(), new List<AuditDataTrail>(), file, ExportType.HTML);

            string html = File.ReadAllText(file);
            Assert.DoesNotContain("{@", html);
            Assert.Contains("<BR />North", html);
            Assert.Contains("R1", html);
            Assert.Contains("first event", html);
            Assert.Contains("second event", html);
        }

        [Fact]
        public void PrintXml_HoldsHeaderAndEvents_AndTheStylesheetRendersThem()
        {
            GlobalSettings.WorkingDirectory = _folder;
            var generator = Generator();
            var create = typeof(ReportGenerator).GetMethod("CreateReportFile", BindingFlags.Instance | BindingFlags.NonPublic);

            string xmlFile = (string)create.Invoke(generator, new object[] { TwoEvents() });

            var xml = XDocument.Parse(File.ReadAllText(xmlFile));
            Assert.Equal("tester", xml.Root.Element("ReportInfoData").Element("GeneratedUser").Value);
            Assert.Equal("R1", xml.Root.Element("ReportInfoData").Element("HashCode").Value);
            Assert.Equal(new[] { "first event", "second event" }, xml.Root.Elements("PreviewAuditReport").Select(e => e.Element("EventMessage").Value));
            var xsl = new XslCompiledTransform();
            xsl.Load(XmlReader.Create(new StringReader(File.ReadAllText(_folder + "\\" + "audit_report.xsl"))));
            var html = new StringWriter();
            xsl.Transform(xml.CreateReader(), null, html);
            Assert.Contains("second event", html.ToString());
            Assert.Contains("Lee, Ann", html.ToString());
            File.Delete(xmlFile);
            File.Delete(_folder + "\\" + "audit_report.xsl");
        }

        [Fact]
        public async Task OpenXmlWorkbook_DataSheetHasAHeaderRowAndOneRowPerEvent()
        {
            var generator = new OpenXmlReportGenerator();
            var method = typeof(OpenXmlReportGenerator).GetMethod("CreateWorksheet2Async", BindingFlags.Instance | BindingFlags.NonPublic);
            using (var stream = new MemoryStream())
            using (var document = SpreadsheetDocument.Create(stream, DocumentFormat.OpenXml.SpreadsheetDocumentType.Workbook))
            {
                var part = document.AddWorkbookPart().AddNewPart<WorksheetPart>();
                part.Worksheet = new Worksheet(new SheetData());

                await (Task)method.Invoke(generator, new object[] { part, TwoEvents(), new CancellationTokenSource(), new PauseTokenSource() });

                var rows = part.Worksheet.GetFirstChild<SheetData>().Elements<Row>().Select(r => string.Join("|", r.Elements<Cell>().Select(c => c.InnerText))).ToList();
                Assert.Contains(rows, r => r.Contains("Event Message") || r.Contains("EventMessage"));
                Assert.Contains(rows, r => r.Contains("first event"));
                Assert.Contains(rows, r => r.Contains("second event"));
            }
        }
    }
}
