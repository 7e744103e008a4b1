using System;
using System.Collections.Generic;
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
    }
}
