using System;
using System.Collections.Generic;
using System.Linq;
using System.Reflection;
using System.Windows.Forms;
using GalraNo.AuditReportTool;
using GalraNo.AuditReportTool.Common;
using GalraNo.AuditReportTool.Controls;
using GalraNo.AuditReportTool.Model.MemorizedReport;
using GalraNo.AuditReportTool.Service;
using GalraNo.Contract.Audit.Reporting;
using Xunit;
using static GalraNoAuditReportTool.Tests.TestEnvironment;

namespace GalraNoAuditReportTool.Tests
{
    public class MemorizedReportTests
    {
        [Fact]
        public void SavedReport_LoadsBackIntoTheFilters()
        {
            Init();
            var north = new Enterprise { Id = "E1", Name = "North" };
            AuditServiceHelper.enterprises = new List<Enterprise> { north };
            AuditServiceHelper.practices = new Practice[0];
            AuditServiceHelper.acticeUsers = new List<UserWithGroups>();
            AuditServiceHelper.loginDefaults.PracticeId = "P1";
            var start = new DateTime(2024, 1, 2, 3, 4, 0);
            TestEnvironment.MemorizedReports.Saved.Clear();

            using (var form = new AuditReportToolForm("1.0"))
            {
                Init();
                form.Show();
                PumpUntil(() => form.Visible);
                form._selectedEnterprises = new[] { north };
                Field<Button>(form, "btnActions").PerformClick();
                Field<Button>(form, "btnSelectAllNodes").PerformClick();
                Field<DateTimePicker>(form, "dateTimePickerStartDate").Value = start;
                Field<ComboBox>(form, "comboBoxResultLimit").Text = "500";
                WhenOpen(f => f is SaveMemorizedReport, f =>
                {
                    Field<TextBox>(f, "saveAsNameTextBox").Text = "Weekly";
                    Field<ComboBox>(f, "_reportTypeCombo").SelectedIndex = 0;
                    Field<Button>(f, "saveButton").PerformClick();
                });

                Field<Button>(form, "btnSaveReportOptions").PerformClick();
            }

            var saved = Assert.Single(TestEnvironment.MemorizedReports.Saved);
            Assert.Equal("Weekly", saved.Description);
            Assert.Equal("E1", saved.Filter.SelectedEnterpriseIds);
            Assert.Equal(500, saved.Filter.ResultLimit);
            Assert.Equal(start, saved.Filter.FilterStartDate);

            using (var form = new AuditReportToolForm("1.0"))
            {
                Init();
                form.Show();
                PumpUntil(() => form.Visible);
                typeof(AuditReportToolForm).GetField("_selectedMemorizedReport", BindingFlags.Instance | BindingFlags.NonPublic).SetValue(form, saved);

                typeof(AuditReportToolForm).GetMethod("LoadMemorizedReport", BindingFlags.Instance | BindingFlags.NonPublic).Invoke(form, null);

                Assert.True(PumpUntil(() => Field<ComboBox>(form, "comboBoxResultLimit").Text == "500"));
                Assert.Equal("North; ", Field<TextBox>(form, "txtEnterprises").Text);
                Assert.Equal(start, Field<DateTimePicker>(form, "dateTimePickerStartDate").Value);
                var tree = Field<TreeView>(form, "treeViewActions");
                Assert.Equal(saved.Filter.SelectedActions.Split(',').Length, tree.Nodes.Cast<TreeNode>().Sum(n => n.Nodes.Cast<TreeNode>().Count(c => c.Checked)));
            }
        }
    }
}
