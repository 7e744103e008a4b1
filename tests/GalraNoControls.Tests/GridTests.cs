using System;
using System.ComponentModel;
using System.Linq;
using System.Windows.Forms;
using GalraNo.Controls.Grids;
using Xunit;

[assembly: CollectionBehavior(DisableTestParallelization = true)]

namespace GalraNo.Controls.Tests
{
    public class GridTests
    {
        private class CategoryGroup : IOutlookGridGroup
        {
            public string Text { get; set; }
            public object Value { get; set; }
            public bool Collapsed { get; set; }
            public DataGridViewColumn Column { get; set; }
            public int ItemCount { get; set; }
            public int Height { get; set; }
            public bool UseColumnHeaderInGroup { get; set; }
            public int CompareTo(object obj) => string.Compare(Text, ((IOutlookGridGroup)obj).Text, StringComparison.Ordinal);
            public object Clone() => MemberwiseClone();
        }

        private static OutlookGrid NewGrid(params object[][] rows)
        {
            var grid = new OutlookGrid { AllowUserToAddRows = false };
            grid.Columns.Add("_category", "Category");
            grid.Columns.Add("_user", "User");
            grid.Columns.Add("_dateTime", "Date / Time");
            foreach (object[] values in rows)
            {
                using (var row = new OutlookGridRow())
                {
                    row.CreateCells(grid, values);
                    grid.Rows.Add(row);
                }
            }
            return grid;
        }

        private static string Layout(OutlookGrid grid) =>
            string.Join(",", grid.Rows.Cast<DataGridViewRow>().Select(r =>
                (r as OutlookGridRow)?.IsGroupRow == true
                    ? "[" + ((OutlookGridRow)r).Group.Text + " " + ((OutlookGridRow)r).Group.ItemCount + "]"
                    : (string)r.Cells[1].Value));

        [Fact]
        public void OutlookGrid_GroupsByTemplateColumnAndSortsWithinGroups()
        {
            using (var grid = NewGrid(
                new object[] { "Update", "carol", DateTime.Today },
                new object[] { "Create", "bob", DateTime.Today },
                new object[] { "Update", "alice", DateTime.Today },
                new object[] { "Create", "dave", DateTime.Today }))
            {
                grid.GroupTemplate = new CategoryGroup { Column = grid.Columns["_category"] };
                grid.SortWithinGroup = true;

                grid.Sort(grid.Columns["_user"], ListSortDirection.Ascending);
                Assert.Equal("[Create 2],bob,dave,[Update 2],alice,carol", Layout(grid));

                grid.Sort(grid.Columns["_user"], ListSortDirection.Descending);
                Assert.Equal("[Create 2],dave,bob,[Update 2],carol,alice", Layout(grid));

                grid.ClearGroups();
                Assert.Equal("dave,carol,bob,alice", Layout(grid));
            }
        }

        [Fact]
        public void OutlookGrid_SortsTypedValuesAndBreaksTiesWithSortColumnsArray()
        {
            using (var grid = NewGrid(
                new object[] { "A", "x", new DateTime(2020, 1, 10) },
                new object[] { "B", "y", new DateTime(2020, 1, 9) },
                new object[] { "A", "z", new DateTime(2020, 1, 9) }))
            {
                grid.SortColumnsArray = new[] { 1 };
                grid.Sort(grid.Columns["_dateTime"], ListSortDirection.Ascending);
                Assert.Equal("y,z,x", Layout(grid));

                grid.Sort(grid.Columns["_category"], ListSortDirection.Descending);
                Assert.Equal("y,x,z", Layout(grid));
            }
        }

        [Fact]
        public void SortableBindingList_SortsNullValuesFirstAndRaisesReset()
        {
            var list = new SortableBindingList<NG_OLDataGridViewData>();
            list.Add(new NG_OLDataGridViewData { Title = "beta" });
            list.Add(new NG_OLDataGridViewData { Title = null });
            list.Add(new NG_OLDataGridViewData { Title = "alpha" });
            int resets = 0;
            list.ListChanged += (s, e) => { if (e.ListChangedType == ListChangedType.Reset) resets++; };

            ((IBindingList)list).ApplySort(TypeDescriptor.GetProperties(typeof(NG_OLDataGridViewData))["Title"], ListSortDirection.Ascending);

            Assert.Equal(new[] { null, "alpha", "beta" }, list.Select(d => d.Title));
            Assert.Equal(1, resets);
        }

        private class ClickableListView : NGListView
        {
            public void ClickColumn(int column) => OnColumnClick(new ColumnClickEventArgs(column));
        }

        [Fact]
        public void NGListView_SortsByClickedColumnAndReversesOnSecondClick()
        {
            using (var form = new Form())
            using (var list = new ClickableListView { View = View.Details })
            {
                form.Controls.Add(list);
                list.Columns.Add("Name");
                list.Columns.Add("Count");
                list.Items.Add(new ListViewItem(new[] { "beta", "10" }));
                list.Items.Add(new ListViewItem(new[] { "Alpha", "9" }));
                list.Items.Add(new ListViewItem(new[] { "gamma", "100" }));
                form.Show();
                Func<string> order = () => string.Join(",", list.Items.Cast<ListViewItem>().Select(i => i.Text));

                list.SortedColumn = 1;
                Assert.Equal("Alpha,beta,gamma", order());

                list.ClickColumn(1);
                Assert.Equal("gamma,beta,Alpha", order());

                list.ClickColumn(0);
                Assert.Equal("Alpha,beta,gamma", order());
            }
        }
    }
}
