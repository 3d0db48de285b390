/*
 * Tests InstallAgentConfigComponent. It is built on an IRosettaConfigDatabaseRepository mock,
 * receives a RosettaInstallConfiguration through LoadConfiguration, and is then run with Execute
 * or Revert. With UpgradeFromFiveSeven set, Execute succeeds without reading database info from
 * the config file. On a fresh install, Execute writes the database info derived from
 * DatabaseConnection to the config path built from InstallPath, and raises ProgressChanged once. A
 * null InstallPath or an exception from the repository must come back as an Error result with a
 * message, not as a thrown exception.
 */
namespace GalraNo.Interfaces.UnitTests.Interfaces.Installation.Process.Install
{
    #region NameSpaces

    using System;
    using Rhino.Mocks;
    using NUnit.Framework;
    using GalraNo.Interfaces.Installation.Helpers;
    using GalraNo.Interfaces.Installation.Contracts.Core;
    using GalraNo.Interfaces.Installation.Contracts.RosettaConfig;
    using GalraNo.Interfaces.RosettaMgr.ConfigManager;
    using GalraNo.Interfaces.Installation.Contracts.Configuration;
    using GalraNo.Interfaces.Installation.Process.Install;

    #endregion

    [TestFixture]
    public class TestInstallAgentConfigComponent
    {
        #region Member Vars

        /// <summary>
        /// Created once per fixture instance and not reset in SetUp. NUnit reuses one fixture
        /// instance across its tests, so each test sets the properties it relies on, and
        /// Test_Revert runs with whatever values earlier tests left behind.
        /// </summary>
        private RosettaInstallConfiguration config = new RosettaInstallConfiguration();
        private InstallAgentConfigComponent sut;
        private IRosettaConfigDatabaseRepository configRepository;

        #endregion

        [SetUp]
        public void SetUp()
        {
            this.configRepository = MockRepository.GenerateMock<IRosettaConfigDatabaseRepository>();
        }

        #region Constructor Tests

        [Test]
        [ExpectedException(typeof(ArgumentNullException))]
        public void Test_Null_Config_Editor_Throws_Exception()
        {
            this.sut = new InstallAgentConfigComponent(null);
        }

        #endregion

        [Test]
        public void Test_Execute_When_Upgrading_From_Legacy_Config_File()
        {
            this.config.UpgradeFromFiveSeven = true;
            this.config.InstallPath = @"p:\Subfolder";
            string configPath = ConfigFileHelper.CreateFullConfigPath(this.config.InstallPath);

            DatabaseInfo dbInfo = this.GetDatabaseInfo();

            // This expectation exists so the call can be named in AssertWasNotCalled below. The
            // upgrade path must succeed without asking the repository for the database info.
            this.configRepository.Expect(c => c.GetDatabaseInfo(configPath)).Return(dbInfo);

            this.sut = new InstallAgentConfigComponent(this.configRepository);
            this.sut.LoadConfiguration(this.config);

            OperationResult result = sut.Execute();

            Assert.AreEqual(result.Status, OperationStatus.Success);
            this.configRepository.AssertWasNotCalled(c => c.GetDatabaseInfo(configPath));
        }

        [Test]
        public void Test_Execute_With_Fresh_Install()
        {
            this.config.UpgradeFromFiveSeven = false;
            this.config.InstallPath = @"p:\Subfolder";
            this.config.DatabaseConnection = this.GetDatabaseConnectionInfo();

            // The expected DatabaseInfo is derived through the same DatabaseHelper conversion. The
            // mock then matches only if the component passes an equal value for the same config
            // path.
            DatabaseInfo dbInfo = DatabaseHelper.GetDatabaseInfoFromConnectionInfo(this.config.DatabaseConnection);
            string configPath = ConfigFileHelper.CreateFullConfigPath(this.config.InstallPath);

            this.configRepository.Expect(c => c.ChangeDatabaseInfo(configPath, dbInfo)).
                Return(this.GetSuccessResult());

            ProgressHelper helper = new ProgressHelper();
            this.sut = new InstallAgentConfigComponent(this.configRepository);
            this.sut.LoadConfiguration(this.config);
            // EventCalls counts each ProgressChanged raised after this subscription, and a
            // fresh-install Execute must raise exactly one.
            this.sut.ProgressChanged += helper.ProgressHelper_ProgressUpdated;

            OperationResult result = sut.Execute();

            Assert.AreEqual(result.Status, OperationStatus.Success);
            this.configRepository.AssertWasCalled(c => c.ChangeDatabaseInfo(configPath, dbInfo));
            Assert.AreEqual(helper.EventCalls.Count, 1);
        }

        [Test]
        public void Test_Execute_Handles_Unexpected_Exception()
        {
            this.config.UpgradeFromFiveSeven = false;
            // A null InstallPath gives the component no path to build the config file location
            // from. No repository expectation is set, and the test expects the failure to be
            // reported as Error with a nonempty message.
            this.config.InstallPath = null;
            this.config.DatabaseConnection = this.GetDatabaseConnectionInfo();

            this.sut = new InstallAgentConfigComponent(this.configRepository);
            this.sut.LoadConfiguration(this.config);

            OperationResult result = sut.Execute();

            Assert.AreEqual(result.Status, OperationStatus.Error);
            Assert.IsFalse(String.IsNullOrEmpty(result.Error));
        }

        [Test]
        public void Test_Execute_Handles_Unexpected_Exception_Changing_Database()
        {
            this.config.UpgradeFromFiveSeven = false;
            this.config.InstallPath = @"p:\Subfolder";
            this.config.DatabaseConnection = this.GetDatabaseConnectionInfo();

            DatabaseInfo dbInfo = DatabaseHelper.GetDatabaseInfoFromConnectionInfo(this.config.DatabaseConnection);
            string configPath = ConfigFileHelper.CreateFullConfigPath(this.config.InstallPath);

            // The repository call raises here, checking that Execute catches an exception thrown
            // by ChangeDatabaseInfo and reports it in the result.
            this.configRepository.Expect(c => c.ChangeDatabaseInfo(configPath, dbInfo)).
                Throw(new Exception());

            this.sut = new InstallAgentConfigComponent(this.configRepository);
            this.sut.LoadConfiguration(this.config);

            OperationResult result = sut.Execute();

            Assert.AreEqual(result.Status, OperationStatus.Error);
            // This check passes for any Error value other than the empty string.
            Assert.AreNotEqual(result.Error, string.Empty);
        }

        [Test]
        public void Test_Revert()
        {
            this.sut = new InstallAgentConfigComponent(this.configRepository);
            this.sut.LoadConfiguration(this.config);

            // No repository expectations are set for Revert; only a Success status is required.
            OperationResult result = sut.Revert();

            Assert.AreEqual(result.Status, OperationStatus.Success);
        }

        private OperationResult GetSuccessResult()
        {
            return new OperationResult()
            {
                Status = OperationStatus.Success,
            };
        }

        private OperationResult GetFailureResult()
        {
            return new OperationResult
            {
                Status = OperationStatus.Error,
                Error = "My tummy hurts!"
            };
        }

        /// <summary>
        /// Fixed sample values. GetDatabaseConnectionInfo turns them into the configuration's
        /// DatabaseConnection, and the tests convert that back with DatabaseHelper to get the
        /// expected DatabaseInfo.
        /// </summary>
        private DatabaseInfo GetDatabaseInfo()
        {
            return new DatabaseInfo("DSN3", "UserName1", "Pass2", "Svr4", "Database5");
        }

        private DatabaseConnectionInfo GetDatabaseConnectionInfo()
        {
            return DatabaseHelper.GetConnectionInfoFromDatabaseInfo(this.GetDatabaseInfo());
        }
    }
}
