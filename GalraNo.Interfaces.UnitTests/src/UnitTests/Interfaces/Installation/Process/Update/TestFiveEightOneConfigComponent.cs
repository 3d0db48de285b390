/*
 * Tests for FiveEightOneConfigComponent, which takes a version-repository factory and an XDocument
 * repository, reads its settings from LoadConfiguration, reports through ProgressChanged and
 * returns OperationResult values from Execute and Revert. The mocks form a chain: Load on the full
 * config path returns one shared XDocument, and the factory, given that same document, returns the
 * version repository. When the start config version has three parts (5.8.1 to 5.8.3), Execute
 * succeeds and writes nothing. When it is 5.8, the codebase version is taken from the assembly
 * version, saved to the same path and copied back into the configuration. Each test calls
 * CreateSut, LoadConfiguration, subscribes, then calls Execute.
 */
using System;
using GalraNo.Hie.Configuration.Versioning;
using GalraNo.Interfaces.Installation.Contracts.Configuration;
using GalraNo.Interfaces.Installation.Contracts.Core;
using GalraNo.Interfaces.Installation.Contracts.FileSystem;
using GalraNo.Interfaces.Installation.Contracts.RosettaConfig;
using GalraNo.Interfaces.Installation.Helpers;
using GalraNo.Interfaces.Installation.Process.Update;
using NUnit.Framework;
using Rhino.Mocks;
using System.Xml.Linq;

namespace GalraNo.Interfaces.UnitTests.Interfaces.Installation.Process.Update
{
    [TestFixture]
    public class TestFiveEightOneConfigComponent
    {
        private FiveEightOneConfigComponent sut;
        private IRosettaConfigVersionRepositoryFactory versionFactory;
        private IVersionedDocumentRepository versionRepository;
        private IXDocumentRepository documentRepository;
        private ProgressHelper progressHelper;
        private RosettaInstallConfiguration configuration;
        /// <summary>
        /// Becomes InstallPath, from which the full config path is derived in SetUp.
        /// </summary>
        private string configPath = @"a:\";
        /// <summary>
        /// One document instance is shared so the factory expectation and the Save assertion can
        /// match the exact object that Load returns.
        /// </summary>
        private XDocument configFile = new XDocument();
        private string expectedFullConfigPath;

        [SetUp]
        public void SetUp()
        {
            configuration = new RosettaInstallConfiguration();
            configuration.InstallPath = configPath;
            // The path comes from ConfigFileHelper rather than being written out, so the Load and
            // Save expectations follow whatever path that helper builds from the install path.
            expectedFullConfigPath = ConfigFileHelper.CreateFullConfigPath(configuration.InstallPath);

            versionFactory = MockRepository.GenerateMock<IRosettaConfigVersionRepositoryFactory>();
            versionRepository = MockRepository.GenerateMock<IVersionedDocumentRepository>();
            documentRepository = MockRepository.GenerateMock<IXDocumentRepository>();

            // Load only returns configFile for this exact path, and the factory only returns
            // versionRepository for that same document, so the component must load from the
            // derived path for the chain to work.
            documentRepository.Expect(d => d.Load(expectedFullConfigPath)).Return(configFile);
            versionFactory.Expect(f => f.GetRosettaConfigVersionRepository(configFile)).Return(versionRepository);
            // ProgressHelper records each raised event in EventCalls, which every Execute test
            // requires to be non-empty.
            progressHelper = new ProgressHelper();
        }

        [Test]
        [ExpectedException(typeof(ArgumentNullException))]
        public void Test_Null_Version_Factory_Throws_Exception()
        {
            // CreateSut reads the fields when it is called, so nulling the field first sends null
            // to the constructor, which must throw.
            versionFactory = null;
            CreateSut();
        }

        [Test]
        [ExpectedException(typeof(ArgumentNullException))]
        public void Test_Null_Document_Repository_Throws_Exception()
        {
            documentRepository = null;
            CreateSut();
        }

        [Test]
        public void Test_Execute_Returns_When_Config_Version_Is_583()
        {
            // With a three-part start version, Execute must succeed without setting the codebase
            // version or saving, and must leave StartConfigVersion unchanged.
            var expectedVersion = new Version(5, 8, 3);
            configuration.StartConfigVersion = expectedVersion;

            CreateSut();
            sut.LoadConfiguration(configuration);
            // Subscribing after LoadConfiguration but before Execute means only events raised
            // during Execute are counted.
            sut.ProgressChanged += progressHelper.ProgressHelper_ProgressUpdated;

            OperationResult result = sut.Execute();

            Assert.AreEqual(result.Status, OperationStatus.Success);
            versionRepository.AssertWasNotCalled(v => v.SetCodebaseVersion(Arg<Version>.Is.Anything));
            documentRepository.AssertWasNotCalled(d => d.Save(Arg<XDocument>.Is.Anything, Arg<string>.Is.Anything));
            Assert.AreEqual(expectedVersion, configuration.StartConfigVersion);
            Assert.IsTrue(progressHelper.EventCalls.Count > 0);
        }

        [Test]
        public void Test_Execute_Returns_When_Config_Version_Is_581()
        {
            var expectedVersion = new Version(5, 8, 1);
            configuration.StartConfigVersion = expectedVersion;

            CreateSut();
            sut.LoadConfiguration(configuration);
            sut.ProgressChanged += progressHelper.ProgressHelper_ProgressUpdated;

            OperationResult result = sut.Execute();

            Assert.AreEqual(result.Status, OperationStatus.Success);
            versionRepository.AssertWasNotCalled(v => v.SetCodebaseVersion(Arg<Version>.Is.Anything));
            documentRepository.AssertWasNotCalled(d => d.Save(Arg<XDocument>.Is.Anything, Arg<string>.Is.Anything));
            Assert.AreEqual(expectedVersion, configuration.StartConfigVersion);
            Assert.IsTrue(progressHelper.EventCalls.Count > 0);
        }

        [Test]
        public void Test_Execute_Returns_When_Config_Version_Is_582()
        {
            var expectedVersion = new Version(5, 8, 2);
            configuration.StartConfigVersion = expectedVersion;

            CreateSut();
            sut.LoadConfiguration(configuration);
            sut.ProgressChanged += progressHelper.ProgressHelper_ProgressUpdated;

            OperationResult result = sut.Execute();

            Assert.AreEqual(result.Status, OperationStatus.Success);
            versionRepository.AssertWasNotCalled(v => v.SetCodebaseVersion(Arg<Version>.Is.Anything));
            documentRepository.AssertWasNotCalled(d => d.Save(Arg<XDocument>.Is.Anything, Arg<string>.Is.Anything));
            Assert.AreEqual(expectedVersion, configuration.StartConfigVersion);
            Assert.IsTrue(progressHelper.EventCalls.Count > 0);
        }

        [Test]
        public void Test_Execute_When_Config_Version_Is_58_And_Assembly_Version_Is_581()
        {
            Version assemblyVersion = new Version(5, 8, 1, 56);
            Version startConfigVersion = new Version(5, 8);

            configuration.StartAssemblyVersion = assemblyVersion;
            configuration.StartConfigVersion = startConfigVersion;

            var expectedVersion = new Version(5, 8, 1);

            CreateSut();
            sut.LoadConfiguration(configuration);
            sut.ProgressChanged += progressHelper.ProgressHelper_ProgressUpdated;

            OperationResult result = sut.Execute();

            Assert.AreEqual(result.Status, OperationStatus.Success);
            // The new version is written through the repository, and the same configFile is saved
            // back to the path it was loaded from.
            versionRepository.AssertWasCalled(v => v.SetCodebaseVersion(expectedVersion));
            documentRepository.AssertWasCalled(d => d.Save(configFile, expectedFullConfigPath));
            // The configuration object itself is also updated, so later steps see 5.8.1 instead of
            // 5.8.
            Assert.AreEqual(expectedVersion, configuration.StartConfigVersion);
            Assert.IsTrue(progressHelper.EventCalls.Count > 0);
        }

        [Test]
        public void Test_Execute_When_Config_Version_Is_58_And_Assembly_Version_Is_580()
        {
            Version assemblyVersion = new Version(5, 8, 0, 9);
            Version startConfigVersion = new Version(5, 8);

            configuration.StartAssemblyVersion = assemblyVersion;
            configuration.StartConfigVersion = startConfigVersion;

            var expectedVersion = new Version(5, 8, 0);

            CreateSut();
            sut.LoadConfiguration(configuration);
            sut.ProgressChanged += progressHelper.ProgressHelper_ProgressUpdated;

            OperationResult result = sut.Execute();

            Assert.AreEqual(result.Status, OperationStatus.Success);
            versionRepository.AssertWasCalled(v => v.SetCodebaseVersion(expectedVersion));
            documentRepository.AssertWasCalled(d => d.Save(configFile, expectedFullConfigPath));
            Assert.AreEqual(expectedVersion, configuration.StartConfigVersion);
            Assert.IsTrue(progressHelper.EventCalls.Count > 0);
        }

        [Test]
        public void Test_Execute_Handles_Unexpected_Exception()
        {
            Version assemblyVersion = new Version(5, 8, 1, 56);
            Version startConfigVersion = new Version(5, 8);

            configuration.StartAssemblyVersion = assemblyVersion;
            configuration.StartConfigVersion = startConfigVersion;

            var expectedVersion = new Version(5, 8, 1);

            // Throwing from SetCodebaseVersion makes the write fail before any save can happen.
            versionRepository.Expect(v => v.SetCodebaseVersion(expectedVersion)).Throw(new Exception("New Mexico"));

            CreateSut();
            sut.LoadConfiguration(configuration);
            sut.ProgressChanged += progressHelper.ProgressHelper_ProgressUpdated;

            OperationResult result = sut.Execute();

            Assert.AreEqual(result.Status, OperationStatus.Failure);
            // The error must hold both the component's own "Error Synching" text and the original
            // exception's message.
            Assert.IsTrue(result.Error.Contains("Error Synching"));
            Assert.IsTrue(result.Error.Contains("New Mexico"));
            // Arg.Is.Equal matches by Version value equality, not by reference, so a new 5.8.1
            // instance built inside the component still matches.
            versionRepository.AssertWasCalled(v => v.SetCodebaseVersion(Arg<Version>.Is.Equal(expectedVersion)));
            // Because the exception comes before the save, the config file must not be written.
            documentRepository.AssertWasNotCalled(d => d.Save(Arg<XDocument>.Is.Anything, Arg<string>.Is.Anything));
            Assert.IsTrue(progressHelper.EventCalls.Count > 0);
        }

        [Test]
        public void Test_Revert()
        {
            Version assemblyVersion = new Version(5, 8, 1, 56);
            Version startConfigVersion = new Version(5, 8);

            configuration.StartAssemblyVersion = assemblyVersion;
            configuration.StartConfigVersion = startConfigVersion;

            var expectedVersion = new Version(5, 8, 1);

            // Same failing setup as the exception test, so Revert runs after an Execute that ended
            // in Failure.
            versionRepository.Expect(v => v.SetCodebaseVersion(expectedVersion)).Throw(new Exception("New Mexico"));

            CreateSut();
            sut.LoadConfiguration(configuration);
            sut.ProgressChanged += progressHelper.ProgressHelper_ProgressUpdated;

            OperationResult result = sut.Execute();
            // Only Revert's result is checked; it must report Success even though Execute failed
            // partway.
            result = sut.Revert();

            Assert.AreEqual(result.Status, OperationStatus.Success);
        }

        private void CreateSut()
        {
            // The constructor takes only the two repositories; the configuration comes later
            // through LoadConfiguration.
            sut = new FiveEightOneConfigComponent(versionFactory, documentRepository);
        }
    }
}
