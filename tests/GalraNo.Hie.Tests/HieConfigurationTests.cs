using System.Collections.Generic;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Threading;
using System.Xml.Linq;
using GalraNo.Hie.Configuration;
using GalraNo.Hie.Configuration.Attributes;
using GalraNo.Hie.Configuration.ConfigProviders;
using GalraNo.Hie.Configuration.ProgressReporters;
using GalraNo.Hie.Configuration.ConfigSections;
using GalraNo.Hie.Configuration.Versioning;
using GalraNo.Hie.Core;
using Xunit;

namespace GalraNo.Hie.Tests
{
    public class TestHieConfig
    {
        public string Name { get; set; }

        public TransportElement Transport { get; set; }
    }

    [Upgrade("5.8.0", 1, "5.8.0", 2)]
    public class TestGatewayUnit : IUpgradeUnit
    {
        public List<UpgradeActivity> Execute(List<DocumentWithMetadata> documents, IProgressReporter progressReporter, string queueId)
        {
            return new List<UpgradeActivity> { new UpgradeActivity(ActivityIndicator.Success, 2, "ran") };
        }

        public void UpdateVersions(IEnumerable<DocumentWithMetadata> configDocuments) { }
    }

    public class HieConfigurationTests
    {
        private static string WriteConfig(TestHieConfig config)
        {
            var path = Path.Combine(Path.GetTempPath(), "hieconfig-" + System.Guid.NewGuid().ToString("N") + ".xml");
            new GalraNoSerializer(SerializerType.Xml).SerializeToFile(config, path);
            return path;
        }

        [Fact]
        public void HieConfigProvider_LoadsTheConfigFile()
        {
            var path = WriteConfig(new TestHieConfig { Name = "gateway", Transport = new TransportElement { Ip = "127.0.0.1", Port = 2575 } });

            var config = new HieConfigProvider<TestHieConfig>(path).Load();

            Assert.Equal("gateway", config.Name);
            Assert.Equal(2575, config.Transport.Port);
        }

        [Fact]
        public void HieConfigProvider_RejectsTlsTransportWithoutCertificates()
        {
            var path = WriteConfig(new TestHieConfig { Transport = new TransportElement { UseTls = true } });

            var ex = Assert.Throws<ConfigValidatorException>(() => new HieConfigProvider<TestHieConfig>(path).Load());

            Assert.Equal("TransportElement", ex.Errors.Single().PropertyName);
        }

        [Fact]
        public void IRemDocument_VersionIsReadFromTheIRemRoot()
        {
            var document = new IRemDocumentRepository().Load("<iREM version=\"5.8.1.0\" minorVersion=\"3\" />").Single();

            Assert.Equal(VersionedDocumentType.iRem, document.DocumentType);
            Assert.Equal(3d, document.Version);
            Assert.Equal(new System.Version(5, 8, 1, 0), document.CodeBaseVersion);
        }

        [Fact]
        public void VersionStamps_ReadBackUnderACommaDecimalCulture()
        {
            var web = XDocument.Parse("<configuration><appSettings><add key=\"HieGatewayConfigVersion\" /><add key=\"HieAdminConfigVersion\" /></appSettings></configuration>");
            var repositories = new IVersionedDocumentRepository[] { new HieWebConfigVersionRepository(web), new HieAdminWebConfigVersionRepository(web),
                new HieConfigVersionRepository(XDocument.Parse("<HieConfiguration />")) };
            var culture = Thread.CurrentThread.CurrentCulture;
            Thread.CurrentThread.CurrentCulture = new CultureInfo("de-DE");
            try
            {
                foreach (var repository in repositories)
                {
                    repository.SetVersion(1.31);
                    Assert.Equal(1.31, repository.GetVersion());
                }
            }
            finally
            {
                Thread.CurrentThread.CurrentCulture = culture;
            }
        }

        [Fact]
        public void GatewayUnitLoader_ChoosesUnitsForEachCallsVersions()
        {
            var loader = new HieGatewayUpgradeUnitLoader(typeof(TestGatewayUnit).Assembly);

            Assert.Single(loader.LoadUpgradeUnits(1, new System.Version(5, 8, 0)));
            Assert.Empty(loader.LoadUpgradeUnits(2, new System.Version(5, 8, 0)));
        }

        [Fact]
        public void GatewayUpgrade_KeepsABackupOfEachConfigInTheFolder()
        {
            var dir = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "hieupgrade-" + System.Guid.NewGuid().ToString("N"))).FullName;
            File.WriteAllText(Path.Combine(dir, "web.config"), "<configuration><appSettings><add key=\"HieConfigPath\" value=\"HIE.config\" />" +
                "<add key=\"HieGatewayConfigVersion\" value=\"1\" /><add key=\"CodebaseVersion\" value=\"5.8.0\" /></appSettings></configuration>");
            File.WriteAllText(Path.Combine(dir, "HIE.config"), "<HieConfiguration><HieGatewayVersion>1</HieGatewayVersion><CodeBaseVersion>5.8.0</CodeBaseVersion></HieConfiguration>");

            new HieGatewayConfigUpgradeMgr(Path.Combine(dir, "web.config"), typeof(TestGatewayUnit).Assembly).Upgrade();

            var backups = Directory.GetFiles(dir, "*configBackup_*", SearchOption.AllDirectories);
            Directory.Delete(dir, true);
            Assert.Equal(2, backups.Length);
        }

        [Fact]
        public void ConfigRegistry_ReportsAConfigThatFailsToLoadWithItsNameAndCause()
        {
            var dir = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "hieregistry-" + System.Guid.NewGuid().ToString("N"))).FullName;
            File.WriteAllText(Path.Combine(dir, "web.config"), "<configuration />");
            var registry = new ConfigRegistry(r => r.RegisterConfigProvider(new DbConfigProvider(Path.Combine(dir, "web.config"))));

            var ex = Assert.ThrowsAny<System.Exception>(() => registry.GetConfig<DbConfigSection>());
            Directory.Delete(dir, true);

            Assert.Contains("description: " + ex.InnerException.Message + " ; configKey: DbConfigSection", ex.Message);
        }
    }
}
