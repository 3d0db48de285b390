using System;
using GalraNo.Data;
using GalraNo.Epm.Components.Misc;
using GalraNo.Epm.Components.Odbc;
using GalraNo.Epm.Components.Reports.Columns;
using GalraNo.Epm.Components.Reports.Properties;
using GalraNo.Shared.ReportSnapshot;
using Xunit;

namespace GalraNo.Letters.Tests
{
    /// <summary>Loading a saved report snapshot reads its stored report_object.</summary>
    public class SnapshotObjectTypesTests
    {
        private static NGSnapshotSerializer Serializer()
        {
            var misc = new MITAREXMisc { PracticeID = "0001", EnterpriseID = "00001", User = "1", SilentMode = true };
            return new NGSnapshotSerializer(misc, new NGEPMCDB());
        }

        [Fact]
        public void AStoredObjectOfAnotherTypeIsNotReadBack()
        {
            Guid reportId = Guid.NewGuid();
            using (var db = SnapshotTests.Open())
            {
                db.ExecuteNonQuery("INSERT INTO report_snapshots (report_id, report_name, enterprise_id, practice_id, report_object) VALUES (@id, 'other', '00001', '0001', @o)",
                    new SmartParam("@id", reportId, System.Data.ParameterDirection.Input),
                    new SmartParam("@o", NotAStoredType.Base64(), System.Data.ParameterDirection.Input));
                NotAStoredType.Read = false;

                NGSnapshot loaded = Serializer().LoadReport(reportId.ToString());

                db.ExecuteNonQuery("DELETE FROM report_snapshots WHERE report_id = @id", new SmartParam("@id", reportId, System.Data.ParameterDirection.Input));
                Assert.Null(loaded);
                Assert.False(NotAStoredType.Read);
            }
        }

        [Fact]
        public void ASnapshotWithItsColumnsAndPropertiesLoadsBack()
        {
            string name = "snapshot " + Guid.NewGuid().ToString("N");
            using (var db = SnapshotTests.Open())
            {
                var serializer = Serializer();
                var column = new MITAREXReportColumns { ColumnName = "Location", ANDOR = MITAREXReportColumns.SQL_ANDOR.SQL_OR };
                var properties = new MITAREXRptProperties { ReportName = "Daily", ReportType = 3 };
                serializer.SaveReport(new NGSnapshot { ReportName = "Daily", Columns = new[] { column }, RptProperties = properties, FilterSQLType = new byte[] { 1 }, SQLData = new[,] { { "a" } } }, name, "test");
                string reportId;
                using (var r = new SmartDataReader("SELECT report_id FROM report_snapshots WHERE report_name = @n", db,
                    new[] { new SmartParam("@n", name, System.Data.ParameterDirection.Input) }))
                {
                    Assert.True(r.Read());
                    reportId = ((GalraNo.Core.NGValue)r["report_id"]).GetValue().ToString();
                }

                NGSnapshot loaded = serializer.LoadReport(reportId);

                db.ExecuteNonQuery("DELETE FROM report_snapshots WHERE report_name = @n", new SmartParam("@n", name, System.Data.ParameterDirection.Input));
                var loadedColumn = Assert.IsType<MITAREXReportColumns[]>(loaded.Columns)[0];
                Assert.Equal("Location", loadedColumn.ColumnName);
                Assert.Equal(MITAREXReportColumns.SQL_ANDOR.SQL_OR, loadedColumn.ANDOR);
                Assert.Equal(3, ((MITAREXRptProperties)loaded.RptProperties).ReportType);
            }
        }
    }
}
