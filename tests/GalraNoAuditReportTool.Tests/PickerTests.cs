using System.Collections.Generic;
using System.Linq;
using System.Windows.Forms;
using GalraNo.AuditReportTool.Common;
using GalraNo.AuditReportTool.Controls;
using GalraNo.AuditReportTool.Service;
using GalraNo.Contract.Audit.Reporting;
using Xunit;

namespace GalraNoAuditReportTool.Tests
{
    public class PickerTests
    {
        [Fact]
        public void PracticePicker_ListsTheFilteredEnterprisesPractices_AndItsSearchNarrowsTheList()
        {
            AuditServiceHelper.enterprises = new List<Enterprise> { new Enterprise { Id = "1", Name = "North" }, new Enterprise { Id = "2", Name = "South" } };
            AuditServiceHelper.practices = new[]
            {
                new Practice { Id = "10", EnterpriseId = "1", Name = "Alpha" },
                new Practice { Id = "20", EnterpriseId = "2", Name = "Beta" },
                new Practice { Id = "11", EnterpriseId = "1", Name = "Gamma" }
            };
            using (var picker = new UserSelectionForm(UserSelectionForm.ItemSearchType.Practice, null)
            {
                FilteredEnterprises = new[] { AuditServiceHelper.enterprises[0] },
                PreviouslySelectedItems = new[] { new Practice { Id = "11" } }
            })
            {
                picker.Show();
                Assert.Equal(new[] { "Alpha", "Gamma" }, picker.ItemsList.Items.Cast<ListViewItem>().Select(i => i.Text));
                Assert.True(picker.ItemsList.Items[1].Checked);

                picker.SearchText = "ALP";
                Assert.Equal("Alpha", Assert.Single(picker.ItemsList.Items.Cast<ListViewItem>()).Text);

                picker.ItemsList.Items[0].Checked = true;
                picker.SearchText = string.Empty;
                ((Button)picker.AcceptButton).PerformClick();
                Assert.Equal(new[] { "Alpha", "Gamma" }, picker.SelectedItems.Cast<Practice>().Select(p => p.Name));
            }
        }
    }
}
