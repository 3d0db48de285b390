using System.IO;
using System.Linq;
using GalraNo.Hie.Configuration;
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
    }
}
