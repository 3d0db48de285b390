/*
 * Unit tests for the component that, during an update, loads the installed config file and records
 * its starting versions and a backup path on the install configuration. Rhino Mocks stand in for
 * the config-version factory, the backup name provider, the versioned document repository and the
 * XML document repository. Each test wires canned returns first, then calls CreateSut,
 * LoadConfiguration and Execute or Revert in that order. Results are checked through the returned
 * OperationResult, the changed RosettaInstallConfiguration and the progress events counted by
 * ProgressHelper.
 */
using GalraNo.Interfaces.Installation.Contracts.Configuration;
using GalraNo.Interfaces.Installation.Contracts.Core;
using GalraNo.Interfaces.Installation.Contracts.FileSystem;
using GalraNo.Interfaces.Installation.Contracts.RosettaConfig;
using GalraNo.Interfaces.Installation.Helpers;
using GalraNo.Interfaces.Installation.Process.Update;
using GalraNo.Hie.Configuration;
using GalraNo.Hie.Configuration.Versioning;
using NUnit.Framework;
using Rhino.Mocks;
using System;
using System.Xml.Linq;


namespace GalraNo.Interfaces.UnitTests.Interfaces.Installation.Process.Update
{
    [TestFixture]
    public class TestUpdateInformationGathererComponent
    {
        private UpdateInformationGathererComponent sut;
        private IRosettaConfigVersionRepositoryFactory configVersionFactory;
        private IBackUpNameProvider backUpNameProvider;
        /// <summary>
        /// Not passed to the constructor; the component reaches it only as the return value of the
        /// factory's GetRosettaConfigVersionRepository.
        /// </summary>
        private IVersionedDocumentRepository versionRepository;
        /// <summary>
        /// A plain object, not a mock: Execute writes what it finds into it, so tests assert on its
        /// properties afterwards.
        /// </summary>
        private RosettaInstallConfiguration config;
        private IXDocumentRepository xDocumentRepository;
        private XDocument configFile;

        /// <summary>
        /// Runs before every test, so each test gets fresh mocks and a fresh configuration and can
        /// null one dependency without affecting the others.
        /// </summary>
        [SetUp]
        public void SetUp()
        {
            configVersionFactory = MockRepository.GenerateMock<IRosettaConfigVersionRepositoryFactory>();
            backUpNameProvider = MockRepository.GenerateMock<IBackUpNameProvider>();
            versionRepository = MockRepository.GenerateMock<IVersionedDocumentRepository>();
            xDocumentRepository = MockRepository.GenerateMock<IXDocumentRepository>();
            config = new RosettaInstallConfiguration();
        }

        /// <summary>
        /// The constructor must reject each null dependency, and the attribute makes the test pass
        /// only when ArgumentNullException escapes.
        /// </summary>
        [Test]
        [ExpectedException(typeof(ArgumentNullException))]
        public void Test_Null_Config_Version_Factory_Throws_Exception()
        {
            configVersionFactory = null;
            CreateSut();
        }

        [Test]
        [ExpectedException(typeof(ArgumentNullException))]
        public void Test_Null_Backup_Name_Provider_Throws_Exception()
        {
            backUpNameProvider = null;
            CreateSut();
        }

        [Test]
        [ExpectedException(typeof(ArgumentNullException))]
        public void Test_Null_Document_Repository_Throws_Exception()
        {
            xDocumentRepository = null;
            CreateSut();
        }

        /// <summary>
        /// Reads the fields at call time, so a test that nulls a field before calling this passes
        /// null to the constructor; the three null-argument tests rely on this.
        /// </summary>
        private void CreateSut()
        {
            sut = new UpdateInformationGathererComponent(configVersionFactory, backUpNameProvider, xDocumentRepository);
        }

        [Test]
        public void Test_Execute_Handles_Unexpected_Exception()
        {
            //Given
            string expectedError = "Nuts!";
            config.InstallPath = @"x:\sudo";
            // Built with the same helper the component uses, so the path given to Load matches the
            // expectation and the stub returns configFile.
            string expectedFullPath = ConfigFileHelper.CreateFullConfigPath(config.InstallPath);
            configFile = new XDocument();
            xDocumentRepository.Expect(r => r.Load(expectedFullPath)).Return(configFile);
            // Throwing from the factory makes the failure happen after the file is loaded, so
            // Execute must catch it and return Failed instead of letting it propagate.
            configVersionFactory.Expect(c => c.GetRosettaConfigVersionRepository(configFile)).Throw(new Exception(expectedError));

            //When
            CreateSut();
            sut.LoadConfiguration(config);
            OperationResult result = sut.Execute();

            //Then
            Assert.AreEqual(result.Status, OperationStatus.Failed);
            // Only containment is checked, so the component may add its own text around the
            // exception message.
            Assert.IsTrue(result.Error.Contains(expectedError));
        }

        [Test]
        public void Test_Execute()
        {
            //Given
            config.InstallPath = @"x:\sudo";
            Version expectedConfigVersion = new Version(6, 1);
            double expectedMinorVersion = 2.3;
            string expectedControlFilePath = ConfigFileHelper.CreateFullConfigPath(config.InstallPath);
            configFile = new XDocument();
            xDocumentRepository.Expect(r => r.Load(expectedControlFilePath)).Return(configFile);
            configVersionFactory.Expect(c => c.GetRosettaConfigVersionRepository(configFile)).Return(versionRepository);
            versionRepository.Expect(v => v.GetCodebaseVersion()).Return(expectedConfigVersion);
            versionRepository.Expect(v => v.GetVersion()).Return(expectedMinorVersion);
            // The component must ask for the name "Backup"; with any other argument the mock
            // returns null and the BackUpPath assertion fails.
            backUpNameProvider.Expect(b => b.GetBackUpName("Backup")).Return("Sample_Backup");
            ProgressHelper helper = new ProgressHelper();

            //When
            CreateSut();
            sut.LoadConfiguration(config);
            // Subscribed after LoadConfiguration and before Execute, so every progress event of
            // the run is counted.
            sut.ProgressChanged += helper.ProgressHelper_ProgressUpdated;
            OperationResult result = sut.Execute();

            //Then
            Assert.AreEqual(result.Status, OperationStatus.Successful);
            // Values from the version repository are copied onto the configuration: 2.3 becomes
            // StartConfigMinorVersion and 6.1 becomes StartConfigVersion.
            Assert.AreEqual(config.StartConfigMinorVersion, expectedMinorVersion);
            Assert.AreEqual(config.StartConfigVersion, expectedConfigVersion);
            // Worked value: Path.Combine with x:\sudo and Sample_Backup gives
            // x:\sudo\Sample_Backup.
            Assert.AreEqual(config.BackUpPath, System.IO.Path.Combine(config.InstallPath, "Sample_Backup"));
            // A successful Execute raises exactly one progress event.
            Assert.AreEqual(helper.EventCalls.Count, 1);
        }

        /// <summary>
        /// Revert is called without LoadConfiguration or any expectations, and it must still report
        /// Successful.
        /// </summary>
        [Test]
        public void Test_Revert()
        {
            //Given
            CreateSut();

            //When
            OperationResult result = sut.Revert();

            //Then
            Assert.AreEqual(result.Status, OperationStatus.Successful);
        }
    }
}
