using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using GalraNo.AuditReportTool;
using GalraNo.AuditReportTool.Common;
using GalraNo.AuditReportTool.Model.AuditReport;
using GalraNo.Contract.Audit.Common;
using Xunit;
using static GalraNoAuditReportTool.Tests.TestEnvironment;

namespace GalraNoAuditReportTool.Tests
{
    public class MainWindowTests
    {
        [Fact]
        public void MainWindow_CreatesItsControls_AndItsButtonsReachTheirHandlers()
        {
            Init();
            Reports.Events = new List<AuditEvent>
            {
                new AuditEvent { Id = Guid.NewGuid(), CategoryId = AuditCategory.System, ActionId = AuditAction.PrintAuditReport, EventMessage = "printed", CreatedByUserFirstName = "Ann", CreatedByUserLastName = "Lee" }
            };
            using (var form = new AuditReportToolForm("1.0"))
            {
                Init();
                form.Show();
                PumpUntil(() => form.Visible);
                foreach (var name in new[] { "menuStrip1", "toolStrip1", "statusStrip1", "pnlFilters", "pnlActions", "pnlSettings", "pnlMultipleDelete", "treeViewActions", "_auditViewControl", "_auditDetailControl", "lstTopFiveMemReports", "_csvExportTsButton" })
                    Assert.NotNull(Field<object>(form, name));

                Field<Button>(form, "btnActions").PerformClick();
                Assert.True(Field<Panel>(form, "pnlActions").Visible);

                var tree = Field<TreeView>(form, "treeViewActions");
                Field<Button>(form, "btnSelectAllNodes").PerformClick();
                Assert.True(tree.Nodes.Count > 0 && tree.Nodes.Cast<TreeNode>().All(n => n.Checked));
                Assert.Contains(AuditCategory.System, form.FilterCategories);

                form.SearchButton.PerformClick();
                Assert.True(PumpUntil(() => Field<object>(form, "_results") != null));
                Assert.Equal(tree.Nodes.Cast<TreeNode>().Sum(n => n.Nodes.Count), Reports.LastSearch.Actions.Count);
                Assert.Single(Field<AuditReportResult>(form, "_results").AuditEvents);

                Field<Button>(form, "btnActions").PerformClick();
                Field<Button>(form, "btnDeselectAll").PerformClick();
                Assert.DoesNotContain(tree.Nodes.Cast<TreeNode>(), n => n.Checked);
                Assert.Equal("Actions: [None]", Field<Label>(form, "lblActionsBreadCrumb").Text);

                Field<TextBox>(form, "txtEnterprises").Text = "North;";
                Field<Button>(form, "btnClear").PerformClick();
                Assert.Equal(string.Empty, Field<TextBox>(form, "txtEnterprises").Text);
            }
        }

        [Fact]
        public void CsvExportButton_WritesTheSearchedEventsAndTheirDataTrailsToTheChosenFile()
        {
            Init();
            var first = new AuditEvent { Id = Guid.NewGuid(), CategoryId = AuditCategory.System, ActionId = AuditAction.PrintAuditReport, EventMessage = "first event" };
            Reports.Events = new List<AuditEvent> { first, new AuditEvent { Id = Guid.NewGuid(), CategoryId = AuditCategory.System, ActionId = AuditAction.ViewAuditReport, EventMessage = "second event" } };
            Reports.Trail = new List<AuditDataTrailItem> { new AuditDataTrailItem { EventId = first.Id, Location = "Chart", Field = "Name", OldValue = "a", NewValue = "b", Description = "renamed" } };
            string file = Path.Combine(Path.GetTempPath(), "art-" + Guid.NewGuid().ToString("N") + ".csv");
            using (var form = new AuditReportToolForm("1.0"))
            {
                SearchAllActions(form);
                Assert.True(PumpUntil(() => Field<object>(form, "_results") != null));
                WhenOpen(f => f.Text.StartsWith("Save Advanced Audit Report to CSV"), f =>
                {
                    var name = AllControls(f).OfType<ComboBox>().First(c => c.Text.StartsWith("AuditReport_CSV"));
                    name.Text = file;
                    ((Button)f.AcceptButton).PerformClick();
                });
                bool completed = false;
                WhenOpen(f => f.GetType().Name.Contains("MessageBox"), f => { completed = true; f.Close(); });

                Field<ToolStripButton>(form, "_csvExportTsButton").PerformClick();

                Assert.True(PumpUntil(() => completed, 15000));
            }
            string trails = file.Replace(".csv", "._DataTrails.csv");
            try
            {
                var events = File.ReadAllLines(file);
                Assert.Equal(3, events.Length);
                Assert.Contains("second event", events[2]);
                var trailLines = File.ReadAllLines(trails);
                Assert.Equal(2, trailLines.Length);
                Assert.Contains(first.Id.ToString(), trailLines[1]);
                Assert.Contains("renamed", trailLines[1]);
            }
            finally
            {
                File.Delete(file);
                File.Delete(trails);
                File.Delete(file.Replace(".csv", "._Filters.csv"));
                Reports.Trail.Clear();
            }
        }

        [Fact]
        public void ClickInAFilterBox_AfterTheLastSeparator_DoesNotHang()
        {
            Init();
            using (var form = new AuditReportToolForm("1.0"))
            {
                form.Show();
                PumpUntil(() => form.Visible);
                var box = Field<TextBox>(form, "txtEnterprises");
                box.Text = "North; ";
                box.SelectionStart = 6;
                var select = typeof(AuditReportToolForm).GetMethod("SelectTextBoxText", System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.NonPublic);
                var click = new System.Threading.Thread(() => select.Invoke(form, new object[] { box })) { IsBackground = true };

                click.Start();

                Assert.True(click.Join(5000));
            }
        }

        [Fact]
        public void CsvExport_ThatFailsToWriteItsFiles_DoesNotReportTheDownloadCompleted()
        {
            Init();
            Reports.Events = new List<AuditEvent> { new AuditEvent { Id = Guid.NewGuid(), CategoryId = AuditCategory.System, ActionId = AuditAction.PrintAuditReport, EventMessage = "first event" } };
            string file = Path.Combine(Path.GetTempPath(), "art-" + Guid.NewGuid().ToString("N") + ".csv");
            // A folder where the filter file is to be written makes the export fail.
            Directory.CreateDirectory(file.Replace(".csv", "._Filters.csv"));
            using (var form = new AuditReportToolForm("1.0"))
            {
                SearchAllActions(form);
                Assert.True(PumpUntil(() => Field<object>(form, "_results") != null));
                WhenOpen(f => f.Text.StartsWith("Save Advanced Audit Report to CSV"), f =>
                {
                    AllControls(f).OfType<ComboBox>().First(c => c.Text.StartsWith("AuditReport_CSV")).Text = file;
                    ((Button)f.AcceptButton).PerformClick();
                });
                bool completedShown = false;
                var closer = WhenOpen(f => f.GetType().Name.Contains("MessageBox"), f => { completedShown = true; f.Close(); });
                var exportButton = Field<ToolStripButton>(form, "_csvExportTsButton");

                exportButton.PerformClick();

                Assert.True(PumpUntil(() => exportButton.Enabled, 15000));
                closer.Stop();
                Assert.False(completedShown);
            }
            File.Delete(file);
            Directory.Delete(file.Replace(".csv", "._Filters.csv"));
        }

        [Fact]
        public void Grid_PaintsTheActionTypeOfASearchedEvent()
        {
            Init();
            Reports.Events = new List<AuditEvent> { new AuditEvent { Id = Guid.NewGuid(), CategoryId = AuditCategory.Security, ActionId = AuditAction.SecurityPermissionSet, ActionType = ActionType.Delete, EventMessage = "permission removed" } };
            using (var form = new AuditReportToolForm("1.0"))
            {
                SearchAllActions(form);
                var grid = Field<DataGridView>(Field<object>(form, "_auditViewControl"), "_reportViewGrid");
                Assert.True(PumpUntil(() => grid.Rows.Count > 0));

                using (var bitmap = new System.Drawing.Bitmap(grid.Width, grid.Height))
                    grid.DrawToBitmap(bitmap, new System.Drawing.Rectangle(0, 0, grid.Width, grid.Height));

                Assert.Equal("Delete", grid.Rows[0].Cells[5].FormattedValue);
            }
        }

        /// <summary>
        /// Shows the main window, checks every action and searches, as a user does.
        /// </summary>
        private static void SearchAllActions(AuditReportToolForm form)
        {
            Init();
            form.Show();
            PumpUntil(() => form.Visible);
            Field<Button>(form, "btnActions").PerformClick();
            Field<Button>(form, "btnSelectAllNodes").PerformClick();
            form.SearchButton.PerformClick();
        }

        private static IEnumerable<Control> AllControls(Control parent) =>
            parent.Controls.Cast<Control>().SelectMany(c => new[] { c }.Concat(AllControls(c)));
    }
}
