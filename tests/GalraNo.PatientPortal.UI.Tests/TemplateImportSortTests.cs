using System;
using System.Windows.Forms;
using GalraNo.NextMD.UI;
using Xunit;

namespace GalraNo.PatientPortal.UI.Tests
{
    // The date columns of the patient template import list (011's frmImportTemplate sorter).
    public class TemplateImportSortTests
    {
        private static ListViewItem Row(DateTime assigned)
        {
            ListViewItem item = new ListViewItem("Doe, Jane");
            item.SubItems.Add("Intake");
            item.SubItems.Add(assigned.ToShortDateString());
            return item;
        }

        [Fact]
        public void TheAssignedColumnSortsByDate()
        {
            ListViewColumnSorter sorter = new ListViewColumnSorter();
            sorter.SortColumn = 2;
            sorter.Order = SortOrder.Ascending;

            int result = sorter.Compare(Row(new DateTime(2024, 9, 1)), Row(new DateTime(2024, 10, 1)));

            Assert.True(result < 0);
        }
    }
}
