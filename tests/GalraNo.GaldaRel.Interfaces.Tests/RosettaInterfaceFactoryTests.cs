using System;
using System.IO;
using GalraNo.GaldaRel.Data;
using Xunit;

namespace GalraNo.GaldaRel.Interfaces.Tests
{
    // The interface-agent factory (001) as the portal framework (095) runs it: NGRosettaProxy creates it by name in
    // an application domain of its own over the test's folder, has it load its agents on the local database (DSN
    // Interface58UD2 of db/setup.sh) and passes it messages. The engine layers the agents name by type (the CDA
    // translation and CDT business layers) are held by no part, so each message is followed to the engine's agent
    // factory, which stops there naming the layer it does not find.
    public class RosettaInterfaceFactoryTests : IDisposable
    {
        internal const string Dsn = "Interface58UD2";
        internal const string User = "testuser";
        internal const string Password = "<password>";

        private readonly NGRosettaProxy proxy;

        public RosettaInterfaceFactoryTests()
        {
            string folder = Path.GetDirectoryName(typeof(RosettaInterfaceFactoryTests).Assembly.Location);
            proxy = new NGRosettaProxy(new TestConfig(new OdbcDataSource(Dsn, User, Password)), null, folder);
        }

        public void Dispose()
        {
            proxy.Dispose();
        }

        private static Exception Innermost(Exception ex)
        {
            while (ex != null && ex.InnerException != null)
                ex = ex.InnerException;
            return ex;
        }

        // A CDA document of the IMH import goes to the CDA import agent, which starts the engine on the CDT import layer.
        [Fact]
        public void CdaImportIsHandedToTheEnginesCdtImportLayer()
        {
            Exception ex = Innermost(Record.Exception(() => proxy.RunIMHCDAImport("00001", "0001", "<ClinicalDocument/>")));

            Assert.IsType<TypeLoadException>(ex);
            Assert.Contains("'GalraNo.Interfaces.BusinessLogicLayer.CDTImport'", ex.Message);
        }

        // A PHR request names its practice's external system (none here: the default), then the PHR agent starts the
        // engine on the CDT export layer with itself as the layer's queue notifier and transport.
        [Fact]
        public void PhrRequestIsHandedToTheEnginesCdtExportLayer()
        {
            string document = null, error = null;
            Exception ex = Innermost(Record.Exception(() => proxy.RunPHRImport("00001", "0001",
                "<PHRRequest><PersonID>6D1E2A57-2C6B-4E0B-9A55-0B6A2C0F1A01</PersonID></PHRRequest>", out document, out error)));

            Assert.IsType<TypeLoadException>(ex);
            Assert.Contains("'GalraNo.Interfaces.BusinessLogicLayer.CDTExport'", ex.Message);
        }
    }

    // The settings of the test processor: the local data source, nothing read from the repository.
    public sealed class TestConfig : GalraNo.NextMD.Messages.QueueProcessorConfigBase
    {
        public TestConfig(OdbcDataSource dsn)
            : base(dsn, "ROSETTA FACTORY TEST PROCESSOR", "TEST", false)
        {
        }
    }
}
