/*
 * Tests InstallAgentUpgradeComponent, which wraps an IRosettaConfigUpgrader. After
 * LoadConfiguration, Execute must call UpgradeConfig with the config file path built from
 * InstallPath and with the configuration's DatabaseConnection. A successful upgrade must give
 * Success and exactly one ProgressChanged event. An exception from the upgrader must give Error
 * with the exception's message included. Revert must succeed and raise one progress event. SetUp
 * creates a fresh mock and configuration before every test.
 */
namespace GalraNo.Interfaces.UnitTests.Interfaces.Installation.Process.Install
{
    #region NameSpaces

    using System;
    using NUnit.Framework;
    using Rhino.Mocks;
    using GalraNo.Interfaces.Installation.Helpers;
    using GalraNo.Interfaces.Installation.Contracts.Core;
    using GalraNo.Interfaces.Installation.Contracts.RosettaConfig;
    using GalraNo.Interfaces.Installation.Contracts.Configuration;
    using GalraNo.Interfaces.Installation.Process.Install;

    #endregion

    [TestFixture]
    public class TestInstallAgentUpgradeComponent
    {
        #region Private members

        private IRosettaConfigUpgrader upgrader;
        private RosettaInstallConfiguration configuration;
        private InstallAgentUpgradeComponent sut;

        #endregion

        [SetUp]
        public void SetUp()
        {
            this.upgrader = MockRepository.GenerateMock<IRosettaConfigUpgrader>();
            this.configuration = new RosettaInstallConfiguration();
        }

        #region Constructor tests

        [ExpectedException(typeof(ArgumentNullException))]
        [Test]
        public void Test_Null_Upgrader_Throws_Exception()
        {
            this.sut = new InstallAgentUpgradeComponent(null);
        }

        #endregion

        [Test]
        public void Test_Execute_Handles_Unexpected_Exception()
        {
            this.configuration.InstallPath = "c:\\";
            string expectedFullPath =
                ConfigFileHelper.CreateFullConfigPath(this.configuration.InstallPath);

            // DatabaseConnection is never set, so the expected argument is whatever a new
            // RosettaInstallConfiguration holds by default.
            this.upgrader.Expect(u => u.UpgradeConfig(expectedFullPath,
                this.configuration.DatabaseConnection)).
                Throw(new Exception("Bad"));

            this.sut = new InstallAgentUpgradeComponent(this.upgrader);
            this.sut.LoadConfiguration(this.configuration);
            OperationResult result = this.sut.Execute();

            Assert.AreEqual(result.Status, OperationStatus.Error);
            // Contains checks that the exception's message "Bad" is carried into the result's
            // Error text.
            Assert.IsTrue(result.Error.Contains("Bad"));
            this.upgrader.AssertWasCalled(u => u.UpgradeConfig(expectedFullPath,
                this.configuration.DatabaseConnection));
        }

        [Test]
        public void Test_Execute()
        {
            ProgressHelper helper = new ProgressHelper();
            this.configuration.InstallPath = "c:\\";
            string expectedFullPath =
                ConfigFileHelper.CreateFullConfigPath(this.configuration.InstallPath);

            this.upgrader.Expect(u => u.UpgradeConfig(expectedFullPath,
                this.configuration.DatabaseConnection)).
                Return(new OperationResult() { Status = OperationStatus.Success});

            this.sut = new InstallAgentUpgradeComponent(this.upgrader);
            // The handler is subscribed before LoadConfiguration, so the count of one covers any
            // events from LoadConfiguration as well as from Execute.
            this.sut.ProgressChanged += helper.ProgressHelper_ProgressUpdated;
            this.sut.LoadConfiguration(this.configuration);
            OperationResult result = this.sut.Execute();

            Assert.AreEqual(result.Status, OperationStatus.Success);
            this.upgrader.AssertWasCalled(u => u.UpgradeConfig(expectedFullPath,
                this.configuration.DatabaseConnection));
            Assert.AreEqual(helper.EventCalls.Count, 1);
        }

        [Test]
        public void Test_Revert()
        {
            ProgressHelper helper = new ProgressHelper();
            this.sut = new InstallAgentUpgradeComponent(this.upgrader);
            this.sut.ProgressChanged += helper.ProgressHelper_ProgressUpdated;
            this.sut.LoadConfiguration(this.configuration);
            // No upgrader expectation is set, so Revert must succeed and report one progress event
            // without calling the upgrader.
            OperationResult result = this.sut.Revert();

            Assert.AreEqual(result.Status, OperationStatus.Success);
            Assert.AreEqual(helper.EventCalls.Count, 1);
        }
    }
}
