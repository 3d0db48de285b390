using System;
using System.Linq;
using GalraNo.Core;
using GalraNo.Data;
using GalraNo.GaldaRel.Contracts;
using GalraNo.GaldaRel.Core;
using GalraNo.GaldaRel.Data;
using GalraNo.GaldaRel.Managers;
using Xunit;

namespace GalraNo.PatientPortal.Tests
{
    // The settings repository (259's QueueProcessorConfigManager) on the local database of db/setup.sh
    // (DSN Interface58UD2, table zendavo_config_settings of db/100_portal_framework.sql).
    public class SettingsRepositoryTests : IDisposable
    {
        private const string Dsn = "Interface58UD2";
        private const string User = "testuser";
        private const string Password = "<password>";
        private const string App = "TEST SETTINGS PROCESSOR";

        // The environment the manager's data layer connects to: the local data source.
        private sealed class LocalConfiguration : IConfigurationProvider
        {
            public string this[string name]
            {
                get { return null; }
            }

            public OdbcDataSourceEntry ConnectionInformation(string environment)
            {
                return new OdbcDataSource(Dsn, User, Password);
            }
        }

        private readonly QueueProcessorConfigManager manager;

        public SettingsRepositoryTests()
        {
            EmrSession session = new EmrSession();
            session.Environment = Dsn;
            session.LogTargetName = "GalraNo.PatientPortal.Tests";
            manager = new QueueProcessorConfigManager(session, new LocalConfiguration(), null);
            Clean();
        }

        public void Dispose()
        {
            Clean();
        }

        private static void Clean()
        {
            using (var db = new DatabaseClient(new InstanceMgr("GalraNo.PatientPortal.Tests"), Dsn, User, Password))
                db.ExecuteNonQuery("DELETE FROM zendavo_config_settings WHERE app_name = @app_name", new SmartParam("@app_name", App));
        }

        private static ZENDAVOConfigEntity Setting(string site, string key, string value)
        {
            return new ZENDAVOConfigEntity
            {
                AppName = App, InstanceName = "DEFAULT", CertificateNumber = site, DatabaseName = "client_db",
                ServerName = "SERVER1", ServerIpAddress = "127.0.0.1", KeyName = key, Value = value
            };
        }

        // A site saves its processor's settings and fetches them back; another site's are not mixed in,
        // and saving a key again changes its value.
        [Fact]
        public void SavedSettingsAreFetchedBySite()
        {
            manager.SaveSettings(new[] { Setting("SITE-A", "ENABLED", "True"), Setting("SITE-A", "POLLINGPERIOD", "5") });
            manager.SaveSetting(Setting("SITE-B", "ENABLED", "False"));
            manager.SaveSetting(Setting("SITE-A", "POLLINGPERIOD", "10"));

            ZENDAVOConfigEntity[] fetched = manager.FetchSettings(Setting("SITE-A", string.Empty, string.Empty));

            Assert.Equal(new[] { "ENABLED=True", "POLLINGPERIOD=10" }, fetched.Select(e => e.KeyName + "=" + e.Value).ToArray());
        }

        // Checking settings in adds the keys the repository lacks and leaves stored values as they are.
        [Fact]
        public void CheckInAddsMissingKeysAndKeepsStoredValues()
        {
            manager.SaveSetting(Setting("SITE-C", "ENABLED", "True"));

            manager.CheckSettings(new ZENDAVOConfigSearchCriteria
            {
                Data = new[] { Setting("SITE-C", "ENABLED", "False"), Setting("SITE-C", "MAX PROCESS ATTEMPTS", "3") }
            });

            ZENDAVOConfigEntity[] fetched = manager.FetchSettings(Setting("SITE-C", string.Empty, string.Empty));
            Assert.Equal(new[] { "ENABLED=True", "MAX PROCESS ATTEMPTS=3" }, fetched.Select(e => e.KeyName + "=" + e.Value).ToArray());
        }
    }
}
