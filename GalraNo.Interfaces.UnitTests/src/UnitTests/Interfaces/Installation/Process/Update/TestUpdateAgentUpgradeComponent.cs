/*
 * Tests UpdateAgentUpgradeComponent by giving it a Rhino Mocks mock of IRosettaConfigUpgrader and
 * checking the OperationResult that Execute or Revert returns. Each test builds a new component
 * and calls LoadConfiguration before Execute or Revert. The Execute tests confirm UpgradeConfig
 * was called with the full config path built from InstallPath and with the configuration's
 * DatabaseConnection. The cases are a thrown exception, a failure result, a success with progress
 * reporting, and a revert.
 */
using System;
using GalraNo.Interfaces.Installation.Contracts.RosettaConfig;
using GalraNo.Interfaces.Installation.Helpers;
using GalraNo.Interfaces.Installation.Process.Update;
using NUnit.Framework;
using GalraNo.Interfaces.Installation.Contracts.Configuration;
using GalraNo.Interfaces.Installation.Contracts.Core;
using Rhino.Mocks;

namespace GalraNo.Interfaces.UnitTests.Interfaces.Installation.Process.Update
{
    [TestFixture]
    public class TestUpdateAgentUpgradeComponent
    {
        private UpdateAgentUpgradeComponent sut;
        private RosettaInstallConfiguration configuration;
        private string configPath = @"d:\Dir";
        private IRosettaConfigUpgrader upgrader;
        private string configFilePath;

        /// <summary>
        /// NUnit runs this before each test, so every test gets a fresh configuration and a mock
        /// with no expectations left over.
        /// </summary>
        [SetUp]
        public void SetUp()
        {
            configuration = new RosettaInstallConfiguration();
            configuration.InstallPath = configPath;
            // The expectations and AssertWasCalled checks match this exact string, so a test
            // passes only if Execute passes UpgradeConfig the same path.
            configFilePath = ConfigFileHelper.CreateFullConfigPath(configuration.InstallPath);
            upgrader = MockRepository.GenerateMock<IRosettaConfigUpgrader>();
        }


        /// <summary>
        /// The test passes only if the constructor throws ArgumentNullException on a null upgrader.
        /// </summary>
        [ExpectedException(typeof(ArgumentNullException))]
        [Test]
        public void Test_Null_Upgrader_Throws_Exception()
        {
            sut = new UpdateAgentUpgradeComponent(null);
        }


        [Test]
        public void Test_Execute_Handles_Unexpected_Exception()
        {
            var errorMessage = "Yelp";
            // Making UpgradeConfig throw checks that Execute catches the exception and returns a
            // Failure result whose Error holds the message, instead of letting it propagate.
            upgrader.Expect(u => u.UpgradeConfig(configFilePath, configuration.DatabaseConnection)).Throw(new Exception(errorMessage));
            sut = new UpdateAgentUpgradeComponent(upgrader);
            sut.LoadConfiguration(configuration);
            var result = sut.Execute();
            Assert.AreEqual(result.Status, OperationStatus.Failure);
            Assert.IsTrue(result.Error.Contains(errorMessage));
            upgrader.AssertWasCalled(u => u.UpgradeConfig(configFilePath, configuration.DatabaseConnection));
        }

        [Test]
        public void Test_Execute_Returns_Failure_When_Upgrade_Fails()
        {
            var dcfUpgradeResult = GetFailureResult();
            upgrader.Expect(u => u.UpgradeConfig(configFilePath, configuration.DatabaseConnection)).Return(dcfUpgradeResult);
            sut = new UpdateAgentUpgradeComponent(upgrader);
            sut.LoadConfiguration(configuration);
            var result = sut.Execute();
            Assert.AreEqual(result.Status, OperationStatus.Failure);
            Assert.IsTrue(result.Error.Contains(result.Error));
            upgrader.AssertWasCalled(u => u.UpgradeConfig(configFilePath, configuration.DatabaseConnection));
        }

        [Test]
        public void Test_Execute()
        {
            var dcfUpgradeResult = GetSuccessResult();
            upgrader.Expect(u => u.UpgradeConfig(configFilePath, configuration.DatabaseConnection)).Return(dcfUpgradeResult);
            var progressHelper = new ProgressHelper();
            sut = new UpdateAgentUpgradeComponent(upgrader);
            sut.LoadConfiguration(configuration);
            // Subscribing before Execute lets the helper record the progress events raised during
            // the upgrade.
            sut.ProgressChanged += progressHelper.ProgressHelper_ProgressUpdated;
            var result = sut.Execute();
            Assert.AreEqual(result.Status, OperationStatus.Success);
            upgrader.AssertWasCalled(u => u.UpgradeConfig(configFilePath, configuration.DatabaseConnection));
            // A successful Execute must raise exactly one progress event with non-empty state text
            // and a PercentComplete of -1.
            Assert.AreEqual(progressHelper.EventCalls.Count, 1);
            Assert.AreNotEqual(progressHelper.EventCalls[0].CurrentStateInfo, string.Empty);
            Assert.AreEqual(progressHelper.EventCalls[0].PercentComplete, -1);
        }

        [Test]
        public void Test_Revert()
        {
            // No expectation is set on the upgrader here, and the test checks only that Revert
            // reports Success.
            sut = new UpdateAgentUpgradeComponent(upgrader);
            sut.LoadConfiguration(configuration);
            var result = sut.Revert();
            Assert.AreEqual(result.Status, OperationStatus.Success);
        }

        #region private methods

        private OperationResult GetSuccessResult()
        {
            return new OperationResult() { Status = OperationStatus.Success };
        }

        private OperationResult GetFailureResult()
        {
            return new OperationResult() { Status = OperationStatus.Failure, Error = "Problems" };
        }
        #endregion
    }
}
