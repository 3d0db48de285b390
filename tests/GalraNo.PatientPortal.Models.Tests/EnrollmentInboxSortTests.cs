using System.ComponentModel;
using System.Linq;
using GalraNo.NextMD.Models;
using Xunit;

namespace GalraNo.PatientPortal.Models.Tests
{
    // 055: the enrollment requests inbox's sortable list, as the bound grid sorts, unsorts and refreshes it.
    public class EnrollmentInboxSortTests
    {
        public class Request
        {
            public string Name { get; set; }
        }

        [Fact]
        public void InboxRefreshedAfterTheGridRemovedItsSortKeepsTheNewRowsInOrder()
        {
            var list = new EnrollmentRequestsInbox.SortableBindingList<Request>();
            list.Data = new[] { new Request { Name = "Beta" }, new Request { Name = "Alpha" } };
            list.ApplySort(TypeDescriptor.GetProperties(typeof(Request))["Name"], ListSortDirection.Ascending);
            ((IBindingList)list).RemoveSort();

            list.Data = new[] { new Request { Name = "Delta" }, new Request { Name = "Charlie" } };

            Assert.Equal(new[] { "Delta", "Charlie" }, list.Select(r => r.Name).ToArray());
        }
    }
}
