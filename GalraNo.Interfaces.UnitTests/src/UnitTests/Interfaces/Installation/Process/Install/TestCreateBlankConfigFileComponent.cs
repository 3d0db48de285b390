using System;
using System.Linq;
using GalraNo.Interfaces.Installation.Contracts;
using GalraNo.Interfaces.Installation.Contracts.Configuration;
using GalraNo.Interfaces.Installation.Contracts.Core;
using GalraNo.Interfaces.Installation.Contracts.RosettaConfig;
using GalraNo.Interfaces.Installation.Helpers;
using GalraNo.Interfaces.Installation.Process.Install;
using NUnit.Framework;
using Rhino.Mocks;

namespace GalraNo.Interfaces.UnitTests.Interfaces.Installation.Process.Install
{
    /// <summary>
    /// This is a test class for CreateBlankConfigFileComponentTest and is intended
    /// to contain all CreateBlankConfigFileComponentTest Unit Tests
    /// </summary>
    [TestFixture]
    public class TestCreateBlankConfigFileComponent
    {
        /// <summary>
        /// The component is given this same object in SetUp, and tests change UpgradeFromFiveSeven
        /// only after LoadConfiguration has run, so they rely on the component reading the flag
        /// when Execute or Revert runs.
        /// </summary>
        private RosettaInstallConfiguration installConfig;
        /// <summary>
        /// A fixed fake root that is never touched on disk; it matters only as input to the path
        /// helpers below.
        /// </summary>
        private string installPath = @"x:\u";
        private IRosettaConfigRepository rosettaConfigRepository;
        private IRosettaConfigLogArchiveRepository rosettaConfigLogArchiveRepository;
        private CreateBlankConfigFileComponent sut;
        /// <summary>
        /// Collects every ProgressChanged event the component raises, so tests can assert whether
        /// progress was reported at all.
        /// </summary>
        private ProgressHelper progressHelper;

        /// <summary>
        /// Worked out with the same helpers from installPath, because mock expectations match
        /// arguments by equality and the component must pass exactly these strings.
        /// </summary>
        private string expectedConfigFilePath;
        private string expectedLogArchivePath;

        /// <summary>
        /// NUnit runs this before every test, so mocks, recorded calls and progress counts never
        /// carry over between tests.
        /// </summary>
        [SetUp]
        public void SetUp()
        {
            this.installConfig = new RosettaInstallConfiguration();
            this.rosettaConfigRepository = MockRepository.GenerateMock<IRosettaConfigRepository>();
            this.rosettaConfigLogArchiveRepository = MockRepository.GenerateMock<IRosettaConfigLogArchiveRepository>();
            this.sut = new CreateBlankConfigFileComponent(this.rosettaConfigRepository, this.rosettaConfigLogArchiveRepository);
            this.progressHelper = new ProgressHelper();
            // The handler is attached before any Execute or Revert call, so every event those
            // calls raise is recorded.
            this.sut.ProgressChanged += new EventHandler<ProgressEventArgs>(this.progressHelper.ProgressHelper_ProgressUpdated);
            this.installConfig.InstallPath = this.installPath;
            this.installConfig.UpgradeFromFiveSeven = false;
            this.sut.LoadConfiguration(this.installConfig);

            // The config file path is the first argument to both CreateRosettaConfig and
            // ChangeLogArchiveLocation, and the archive path is the second argument to the latter.
            this.expectedConfigFilePath = ConfigFileHelper.CreateFullConfigPath(this.installPath);
            this.expectedLogArchivePath = LogFileHelper.CreateFullArchivePath(this.installPath);
        }

        /// <summary>
        /// Each constructor argument is checked on its own, so each null case has its own test.
        /// </summary>
        [Test]
        [ExpectedException(typeof(ArgumentNullException))]
        public void Test_Null_Rosetta_Config_Repository_Throws_Exception()
        {
            // Only the constructor runs here, so the test passes only if it throws
            // ArgumentNullException.
            this.sut = new CreateBlankConfigFileComponent(null, this.rosettaConfigLogArchiveRepository);
        }

        [Test]
        [ExpectedException(typeof(ArgumentNullException))]
        public void Test_Null_Rosetta_Config_Log_Archive_Repository_Throws_Exception()
        {
            this.sut = new CreateBlankConfigFileComponent(this.rosettaConfigRepository, null);
        }

        [Test]
        public void Test_Execute_Returns_Success_When_Upgrading_From_Five_Seven()
        {
            // Set after LoadConfiguration, which works only because the component holds this same
            // configuration object.
            this.installConfig.UpgradeFromFiveSeven = true;

            var result = this.sut.Execute();

            Assert.AreEqual(result.Status, OperationStatus.Success);
            this.rosettaConfigRepository.AssertWasNotCalled(r => r.CreateRosettaConfig(this.installConfig.InstallPath));
            // Any arguments are matched here, so the archive repository must not be called in any
            // form during an upgrade.
            this.rosettaConfigLogArchiveRepository.AssertWasNotCalled(r => r.ChangeLogArchiveLocation(Arg<String>.Is.Anything, Arg<String>.Is.Anything));
            // With the upgrade flag on, Execute must return before it reports any progress.
            Assert.AreEqual(this.progressHelper.EventCalls.Count, 0);
        }

        [Test]
        public void Test_Execute_Handles_Unexpected_Exception()
        {
            // The mock throws instead of returning a result, so the component has to catch the
            // exception and turn it into a Failure with a non-empty Error.
            this.rosettaConfigRepository
                .Expect(r => r.CreateRosettaConfig(this.expectedConfigFilePath))
                .Throw(new Exception());

            var result = this.sut.Execute();

            Assert.AreEqual(result.Status, OperationStatus.Failure);
            Assert.IsFalse(string.IsNullOrEmpty(result.Error));
            this.rosettaConfigRepository.AssertWasCalled(r => r.CreateRosettaConfig(this.expectedConfigFilePath));
            // Progress is reported before the repository call, so events are still recorded even
            // though the call throws.
            Assert.IsTrue(this.progressHelper.EventCalls.Count > 0);
        }

        [Test]
        public void Test_Execute_Returns_Failure_When_Rosetta_Config_Creation_Fails()
        {
            // A Failure result from the repository is passed through with its Error text
            // unchanged, for example "Problem.".
            this.rosettaConfigRepository
                .Expect(r => r.CreateRosettaConfig(this.expectedConfigFilePath))
                .Return(new OperationResult { Status = OperationStatus.Failure, Error = "Problem." });

            var result = this.sut.Execute();

            Assert.AreEqual(result.Status, OperationStatus.Failure);
            Assert.AreEqual(result.Error, "Problem.");
            this.rosettaConfigRepository.AssertWasCalled(r => r.CreateRosettaConfig(this.expectedConfigFilePath));
            Assert.IsTrue(this.progressHelper.EventCalls.Count > 0);
        }

        [Test]
        public void Test_Execute_Returns_Failure_When_Rosetta_Log_Archive_Change_Fails()
        {
            // Creation has to succeed here, or the component would never reach the log archive
            // step this test checks.
            this.rosettaConfigRepository
                .Expect(r => r.CreateRosettaConfig(this.expectedConfigFilePath))
                .Return(new OperationResult { Status = OperationStatus.Success });

            // The archive is pointed at the expected archive path inside the newly created config
            // file, and its Error "Game Over" must reach the caller unchanged.
            this.rosettaConfigLogArchiveRepository
                .Expect(r => r.ChangeLogArchiveLocation(this.expectedConfigFilePath, this.expectedLogArchivePath))
                .Return(new OperationResult { Status = OperationStatus.Failure, Error = "Game Over" });

            var result = this.sut.Execute();

            Assert.AreEqual(result.Status, OperationStatus.Failure);
            Assert.AreEqual(result.Error, "Game Over");
            this.rosettaConfigRepository.AssertWasCalled(r => r.CreateRosettaConfig(this.expectedConfigFilePath));
            this.rosettaConfigLogArchiveRepository.AssertWasCalled(r => r.ChangeLogArchiveLocation(this.expectedConfigFilePath, this.expectedLogArchivePath));
            Assert.IsTrue(this.progressHelper.EventCalls.Count > 0);
        }

        [Test]
        public void Test_Execute()
        {
            // Both repository calls succeed, so Execute should report Success after calling each
            // with the expected paths.
            this.rosettaConfigRepository
                .Expect(r => r.CreateRosettaConfig(this.expectedConfigFilePath))
                .Return(new OperationResult { Status = OperationStatus.Success });

            this.rosettaConfigLogArchiveRepository
                .Expect(r => r.ChangeLogArchiveLocation(this.expectedConfigFilePath, this.expectedLogArchivePath))
                .Return(new OperationResult { Status = OperationStatus.Success });

            var result = this.sut.Execute();

            Assert.AreEqual(result.Status, OperationStatus.Success);
            this.rosettaConfigRepository.AssertWasCalled(r => r.CreateRosettaConfig(this.expectedConfigFilePath));
            this.rosettaConfigLogArchiveRepository.AssertWasCalled(
                r => r.ChangeLogArchiveLocation(this.expectedConfigFilePath, this.expectedLogArchivePath));
            Assert.IsTrue(this.progressHelper.EventCalls.Count > 0);
        }

        [Test]
        public void Test_Revert_Returns_Success_When_Upgrading_From_Five_Seven()
        {
            // With the upgrade flag on, Revert must not delete anything and must not raise
            // progress events.
            this.installConfig.UpgradeFromFiveSeven = true;

            var result = this.sut.Revert();

            Assert.AreEqual(result.Status, OperationStatus.Success);
            this.rosettaConfigRepository.AssertWasNotCalled(r => r.DeleteRosettaConfig(this.installConfig.InstallPath));
            Assert.AreEqual(this.progressHelper.EventCalls.Count, 0);
        }

        [Test]
        public void Test_Revert_Handles_Unexpected_Exception()
        {
            // Revert must catch an exception from the delete call in the same way Execute catches
            // one from creation.
            this.rosettaConfigRepository
                .Expect(r => r.DeleteRosettaConfig(this.expectedConfigFilePath))
                .Throw(new Exception());

            var result = this.sut.Revert();

            Assert.AreEqual(result.Status, OperationStatus.Failure);
            Assert.IsFalse(string.IsNullOrEmpty(result.Error));
            this.rosettaConfigRepository.AssertWasCalled(r => r.DeleteRosettaConfig(this.expectedConfigFilePath));
            Assert.IsTrue(this.progressHelper.EventCalls.Count > 0);
        }

        [Test]
        public void Test_Revert_Returns_Failure_When_Rosetta_Config_Delete_Fails()
        {
            // A Failure result from the delete call is passed through with its Error text
            // unchanged.
            this.rosettaConfigRepository
                .Expect(r => r.DeleteRosettaConfig(this.expectedConfigFilePath))
                .Return(new OperationResult { Status = OperationStatus.Failure, Error = "Problem." });

            var result = this.sut.Revert();

            Assert.AreEqual(result.Status, OperationStatus.Failure);
            Assert.AreEqual(result.Error, "Problem.");
            this.rosettaConfigRepository.AssertWasCalled(r => r.DeleteRosettaConfig(this.expectedConfigFilePath));
            Assert.IsTrue(this.progressHelper.EventCalls.Count > 0);
        }

        [Test]
        public void Test_Revert()
        {
            // Revert deletes only the config file; the archive repository plays no part in it.
            this.rosettaConfigRepository
                .Expect(r => r.DeleteRosettaConfig(this.expectedConfigFilePath))
                .Return(new OperationResult { Status = OperationStatus.Success });

            var result = this.sut.Revert();

            Assert.AreEqual(result.Status, OperationStatus.Success);
            this.rosettaConfigRepository.AssertWasCalled(r => r.DeleteRosettaConfig(this.expectedConfigFilePath));
            Assert.IsTrue(this.progressHelper.EventCalls.Count > 0);
        }

    }
}
