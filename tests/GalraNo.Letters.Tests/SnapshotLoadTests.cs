using System;
using GalraNo.Data;
using GalraNo.Epm.Components.Misc;
using GalraNo.Epm.Components.Odbc;
using GalraNo.Shared.ReportSnapshot;
using Xunit;

namespace GalraNo.Letters.Tests
{
    /// <summary>Loading a saved report snapshot by an id that has no row, after another snapshot was loaded.</summary>
    public class SnapshotLoadTests
    {
        [Fact]
        public void AnIdWithNoRowDoesNotGiveTheSnapshotLoadedBefore()
        {
            string name = "snapshot " + Guid.NewGuid().ToString("N");
            using (var db = SnapshotTests.Open())
            {
                var misc = new MITAREXMisc();
                misc.PracticeID = "0001";
                misc.EnterpriseID = "00001";
                misc.User = "1";
                misc.SilentMode = true;
                var serializer = new NGSnapshotSerializer(misc, new NGEPMCDB());
                serializer.SaveReport(new NGSnapshot { ReportName = "Daily", NumRows = 1, NumCols = 1, SQLData = new[,] { { "a" } } }, name, "test");
                string reportId;
                using (var r = new SmartDataReader("SELECT report_id FROM report_snapshots WHERE report_name = @n", db,
                    new[] { new SmartParam("@n", name, System.Data.ParameterDirection.Input) }))
                {
                    Assert.True(r.Read());
                    reportId = ((GalraNo.Core.NGValue)r["report_id"]).GetValue().ToString();
                }
                Assert.NotNull(serializer.LoadReport(reportId));

                Assert.Null(serializer.LoadReport(Guid.NewGuid().ToString()));

                db.ExecuteNonQuery("DELETE FROM report_snapshots WHERE report_name = @n", new SmartParam("@n", name, System.Data.ParameterDirection.Input));
            }
        }
    }
}
