using System.Data;
using GalraNo.LanteTo;
using Xunit;

namespace GalraNo.Erx.Tests
{
    /// <summary>The e-transaction feed: records read from the report rows and written as feed lines.</summary>
    public class TransFeedTests
    {
        [Fact]
        public void RecordReadFromARowKeepsItsValuesInTheFeedLine()
        {
            DataTable rows = new DataTable();
            rows.Columns.Add("rx_id");
            rows.Columns.Add("pat_last_name");
            rows.Rows.Add("RX-1001", "DOE");
            IDataReader reader = rows.CreateDataReader();
            reader.Read();

            string line = new ERXTransFeed(reader).ToTransfeedReportString();

            Assert.Contains("RX-1001", line);
            Assert.Contains("DOE", line);
        }
    }
}
