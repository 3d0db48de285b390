using System;
using System.Data;
using System.IO;
using GalraNo.Core;
using GalraNo.Data;
using GalraNo.GaldaRel.Data;
using GalraNo.SureScripts.Plugins.PharmacyDownload;
using Xunit;

namespace GalraNo.Erx.Tests
{
    /// <summary>
    /// 078's pharmacy-download queue processor as the 095 host runs a plug-in: made on the data source
    /// for this machine's instance, its settings read from surescripts_config, and one poll through the
    /// host's PollNow, which downloads the directory from the network's stand-in, merges it into
    /// erx_pharmacy_mstr and records the run.
    /// </summary>
    public class PharmacyDownloadTests : IClassFixture<NetworkServer>, IDisposable
    {
        private const string Dsn = "Interface58UD2";
        private const string User = "testuser";
        private const string Password = "<password>";

        private readonly NetworkServer m_Server;

        // The directory the stand-in holds (its site folder's pharmacies.xml).
        private static readonly string PharmacyFile = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "..", "..", "..", "..", "stubs", "SureScripts.WebService", "pharmacies.xml");

        public PharmacyDownloadTests(NetworkServer server)
        {
            m_Server = server;
            Clean();
            Config("SITE_ID", "ERXTST-SITE");
            Config("SS_MSG_EXPORT_URL", m_Server.Url);
            Config("ENABLE_AUTO_PHARMACY_DOWNLOAD", "True");
            // The host's switch for this machine (configuration_options, read after surescripts_config),
            // saved under the plug-in's name (blank: its resource strings are placeholders).
            Exec("INSERT INTO configuration_options (app_name, instance_name, key_name, option_value) VALUES ('', @instance, 'ENABLED', 'True')",
                new SmartParam("@instance", Environment.MachineName));
        }

        public void Dispose()
        {
            Clean();
        }

        private static void Exec(string sql, params SmartParam[] parms)
        {
            using (var db = new DatabaseClient(new InstanceMgr("GalraNo.Erx.Tests"), Dsn, User, Password))
                db.ExecuteNonQuery(sql, parms);
        }

        private static void Config(string id, string value)
        {
            Exec("INSERT INTO surescripts_config (config_id, config_value) VALUES (@id, @value)", new SmartParam("@id", id), new SmartParam("@value", value));
        }

        private static void Clean()
        {
            Exec("DELETE FROM surescripts_config WHERE config_id IN ('SITE_ID', 'SS_MSG_EXPORT_URL', 'ENABLE_AUTO_PHARMACY_DOWNLOAD')");
            Exec("DELETE FROM configuration_options WHERE app_name = '' AND instance_name = @instance", new SmartParam("@instance", Environment.MachineName));
            Exec("DELETE FROM erx_pharmacy_mstr WHERE ncpdp_id = @ncpdp", new SmartParam("@ncpdp", "9900001"));
            Exec("DELETE FROM surescripts_config WHERE config_id = @id", new SmartParam("@id", "AUTO_MATCH_PHARMACIES"));
            Exec("DELETE FROM erx_pharmacy_xref WHERE ncpdp_id LIKE @ncpdp", new SmartParam("@ncpdp", "99001%"));
            Exec("DELETE FROM erx_pharmacy_mstr WHERE ncpdp_id LIKE @ncpdp", new SmartParam("@ncpdp", "99001%"));
            Exec("DELETE FROM pharmacy_mstr WHERE pharmacy_id LIKE @id", new SmartParam("@id", "ERXTST-PH-%"));
            File.Delete(PharmacyFile);
        }

        // One pharmacy in the network's directory: the poll merges it into erx_pharmacy_mstr, and the net growth
        // of one is reported as one completed transaction.
        [Fact]
        public void PollMergesTheDownloadedPharmacyDirectoryAndRecordsTheRun()
        {
            var pharmacies = new DataTable("pharmacies");
            pharmacies.Columns.Add("ncpdp_id");
            pharmacies.Columns.Add("name");
            pharmacies.Columns.Add("fax");
            pharmacies.Columns.Add("surescripts_enroll_date", typeof(DateTime));
            pharmacies.Columns.Add("surescripts_unenroll_date", typeof(DateTime));
            pharmacies.Rows.Add("9900001", "ERXTST Pharmacy", "5551230000", DateTime.Today.AddYears(-1), DateTime.Today.AddYears(1));
            pharmacies.WriteXml(PharmacyFile, XmlWriteMode.WriteSchema);

            var said = new System.Collections.Generic.List<string>();
            using (var queue = new SureScriptsPharmacyDownloadQueue(new OdbcDataSource(Dsn, User, Password), Environment.MachineName))
            {
                queue.OnEvent += m => said.Add(((GalraNo.GaldaRel.Messages.QueueProcessorNotificationMessageBase)m).Message);
                Assert.Equal(string.Empty, queue.PollNow(true));
            }
            Assert.Equal(new[] { "Starting Queue Processing ", "Transaction Complete", "Finished Queue Processing " }, said);

            using (var db = new DatabaseClient(new InstanceMgr("GalraNo.Erx.Tests"), Dsn, User, Password))
            {
                Assert.Equal(1m, db.ExecuteScalar("SELECT count(*) FROM configuration_options WHERE app_name = '' AND instance_name = @instance AND key_name = 'Last Run Time'",
                    new SmartParam("@instance", Environment.MachineName)));
                using (var merged = new SmartDataTable("SELECT name FROM erx_pharmacy_mstr WHERE ncpdp_id = @ncpdp", db, true, new SmartParam("@ncpdp", "9900001")))
                {
                    Assert.Equal(1, merged.Count);
                    Assert.Equal("ERXTST Pharmacy", merged[0]["name"].GetString());
                }
            }
        }

        private static void Downloaded(string ncpdp, string fax, DateTime unenroll)
        {
            Exec("INSERT INTO erx_pharmacy_mstr (ncpdp_id, name, fax, surescripts_enroll_date, surescripts_unenroll_date) VALUES (@ncpdp, @name, @fax, @enroll, @unenroll)",
                new SmartParam("@ncpdp", ncpdp), new SmartParam("@name", "ERXTST " + ncpdp), new SmartParam("@fax", fax),
                new SmartParam("@enroll", DateTime.Today.AddYears(-2)), new SmartParam("@unenroll", unenroll));
        }

        private static void Local(string id, string fax)
        {
            Exec("INSERT INTO pharmacy_mstr (pharmacy_id, name, fax, delete_ind) VALUES (@id, @id, @fax, 'N')", new SmartParam("@id", id), new SmartParam("@fax", fax));
        }

        // The network cannot be reached, so nothing is downloaded: the steps on the pharmacies already held still
        // run. An expired pharmacy loses its link; auto-match links a local pharmacy by fax, but not one whose
        // fax two downloaded pharmacies share (they differ only in the extras after the ten digits).
        [Fact]
        public void AFailedDownloadStillUnmapsExpiredPharmaciesAndAutoMatchLeavesASharedFaxUnlinked()
        {
            Exec("UPDATE surescripts_config SET config_value = @url WHERE config_id = @id", new SmartParam("@url", "http://127.0.0.1:1/SureScriptsWebServicev4.asmx"), new SmartParam("@id", "SS_MSG_EXPORT_URL"));
            Config("AUTO_MATCH_PHARMACIES", "True");
            Downloaded("9900101", "5550009901", DateTime.Today.AddDays(-1));
            Exec("INSERT INTO erx_pharmacy_xref (ncpdp_id, pharmacy_id) VALUES (@ncpdp, @id)", new SmartParam("@ncpdp", "9900101"), new SmartParam("@id", "ERXTST-PH-0"));
            Downloaded("9900102", "55500099171", DateTime.Today.AddYears(1));
            Downloaded("9900103", "55500099172", DateTime.Today.AddYears(1));
            Local("ERXTST-PH-1", "5550009917");
            Downloaded("9900104", "5550009925", DateTime.Today.AddYears(1));
            Local("ERXTST-PH-2", "5550009925");

            using (var queue = new SureScriptsPharmacyDownloadQueue(new OdbcDataSource(Dsn, User, Password), Environment.MachineName))
                queue.PollNow(true);

            using (var db = new DatabaseClient(new InstanceMgr("GalraNo.Erx.Tests"), Dsn, User, Password))
            using (var links = new SmartDataTable("SELECT ncpdp_id, pharmacy_id FROM erx_pharmacy_xref WHERE ncpdp_id LIKE @ncpdp", db, true, new SmartParam("@ncpdp", "99001%")))
            {
                Assert.Equal(1, links.Count);
                Assert.Equal("9900104", links[0]["ncpdp_id"].GetString());
                Assert.Equal("ERXTST-PH-2", links[0]["pharmacy_id"].GetString());
            }
        }
    }
}
