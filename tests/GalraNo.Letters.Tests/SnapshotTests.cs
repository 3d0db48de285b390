using System;
using GalraNo.Core;
using GalraNo.Data;
using GalraNo.Epm.Components.Misc;
using GalraNo.Epm.Components.Odbc;
using GalraNo.Shared.ReportSnapshot;
using Xunit;

namespace GalraNo.Letters.Tests
{
    public class SnapshotTests
    {
        internal static DatabaseClient Open()
        {
            if (InstanceMgr.ProcessInstance == null)
                InstanceMgr.InitializeProcessInstance(new InstanceMgr("GalraNo.Letters.Tests"));
            return new DatabaseClient(InstanceMgr.ProcessInstance, "Interface58UD2", "testuser", "<password>");
        }

        [Fact]
        public void SavedSnapshotLoadsBackWithItsData()
        {
            string name = "snapshot " + Guid.NewGuid().ToString("N");
            string reportId;
            using (var db = Open())
            {
                var misc = new MITAREXMisc();
                misc.PracticeID = "0001";
                misc.EnterpriseID = "00001";
                misc.User = "1";
                misc.SilentMode = false;
                var serializer = new NGSnapshotSerializer(misc, new NGEPMCDB());
                var snapshot = new NGSnapshot { ReportName = "Daily", NumRows = 1, NumCols = 2, SQLData = new[,] { { "a", "b" } } };

                serializer.SaveReport(snapshot, name, "test");

                using (var r = new SmartDataReader("SELECT report_id FROM report_snapshots WHERE report_name = @n", db,
                    new[] { new SmartParam("@n", name, System.Data.ParameterDirection.Input) }))
                {
                    Assert.True(r.Read());
                    reportId = ((NGValue)r["report_id"]).GetValue().ToString();
                }

                NGSnapshot loaded = serializer.LoadReport(reportId);
                Assert.Equal("Daily", loaded.ReportName);
                Assert.Equal("b", loaded.SQLData[0, 1]);
            }
        }
    }
}
