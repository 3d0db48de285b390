/*
 * Checks that UpdateHIEComponent runs the HIE installer in upgrade mode for the environment named
 * in the selected main service, and only when the installation detector finds one. A scenario
 * method must run first: it sets the environment name, stubs the current directory, works out the
 * expected installer path and arguments with the same helpers the product uses, and builds the
 * component with the loaded configuration. Tests then add detector and process expectations and
 * check the result. Exit code 0 counts as Success and 1 as Failure, and a missing installation
 * gives Ignore. Revert after a successful Execute also reports Success.
 */
using System;

using NUnit.Framework;
using Rhino.Mocks;

using GalraNo.Interfaces.Common.Constants;
using GalraNo.Interfaces.Installation.Contracts.HIE;
using GalraNo.Interfaces.Installation.Contracts.Windows;
using GalraNo.Interfaces.Installation.Helpers;
using GalraNo.Interfaces.Installation.Process.Update;
using GalraNo.Interfaces.MRI.Core;
using GalraNo.Interfaces.MRI.Helpers;

using GalraNo.Interfaces.Installation.Contracts.Configuration;
using GalraNo.Interfaces.Installation.Contracts.Core;
using GalraNo.Interfaces.Installation.Contracts.FileSystem;

namespace GalraNo.Interfaces.UnitTests.Interfaces.Installation.Process.Update
{
    [TestFixture]
    public class TestUpdateHIEComponent
    {
        private UpdateHIEComponent sut;

        private RosettaInstallConfiguration configuration;

        private IFileSystemManager fileSystemManager;
        private IWindowsProcessManager windowsProcessManager;
        private IHIEInstallationDetector installDetector;

        /// <summary>
        /// The raw environment name set by a scenario method, which is embedded in the main service
        /// name.
        /// </summary>
        private string environmentName;
        private string mainServiceName;

        private string currentDirectory;
        /// <summary>
        /// The installer path and argument string that StartProcess must receive exactly, computed
        /// once per scenario in CommonSetUp.
        /// </summary>
        private string expectedInstallPath;
        private string expectedUpdateArguments;
        /// <summary>
        /// The environment name after HIEEnvironmentHelper has converted it, which is the value the
        /// detector is queried with.
        /// </summary>
        private string expectedEnvironmentName;
  
        #region Setup/Teardown

        [SetUp]
        public void SetUp()
        {
            // Fresh mocks per test; the component itself is only built later in CommonSetUp, not
            // here.
            fileSystemManager = MockRepository.GenerateMock<IFileSystemManager>();
            windowsProcessManager = MockRepository.GenerateMock<IWindowsProcessManager>();
            installDetector = MockRepository.GenerateMock<IHIEInstallationDetector>();
        }

        #endregion Setup/Teardown

        #region Scenario Setup

        private void SetUpNormalScenario()
        {
            environmentName = "Elmo.Grover.2";
            CommonSetUp();
        }

        /// <summary>
        /// Same as the normal scenario except that the environment name contains '#', so the
        /// conversion step can differ from the raw name.
        /// </summary>
        private void SetUpPoundedScenario()
        {
            environmentName = "Elmo#Bert.Grover.2";
            CommonSetUp();
        }

        private void CommonSetUp()
        {
            // Environment setup
            currentDirectory = @"x:\y\r";
            // The expected name goes through the product helper instead of being hard-coded, so
            // both scenarios stay correct whatever that helper does with the raw name.
            expectedEnvironmentName = HIEEnvironmentHelper.GetHIEEnvironmentFromEnvironment(environmentName);

            // Sut components
            fileSystemManager.Expect(f => f.GetCurrentDirectory()).Return(currentDirectory);

            expectedInstallPath = HIECommandLineHelper.CreateHIEInstallerPath(currentDirectory);
            // The upgrade arguments use the converted environment name, HIEInstallMode.Upgrade and
            // an empty string as the last argument.
            expectedUpdateArguments = HIECommandLineHelper.CreateCommandLineArguments(expectedEnvironmentName, HIEInstallMode.Upgrade, string.Empty);

            // The component only receives this composed service name, so it must recover the
            // environment from it to reach the expected detector and installer calls. For example,
            // "Elmo.Grover.2" becomes "Elmo.Grover.2." followed by the service keyword.
            mainServiceName = environmentName + "." + MainRosettaService.ServiceNameKeyWord;

            // Create config 
            configuration = new RosettaInstallConfiguration
            {
                SelectedMainServiceName = mainServiceName
            };

            // The component is created here with references to the shared mocks, so expectations
            // that tests add after the scenario call still apply when Execute runs.
            sut = new UpdateHIEComponent(fileSystemManager, windowsProcessManager, installDetector);
            sut.LoadConfiguration(configuration);
        }

        #endregion Scenario Setup

        #region Tests

        [Test]
        [ExpectedException(typeof(ArgumentNullException))]
        public void Test_Null_File_System_Manager_Throws_Exception()
        {
            // Each of the three constructor dependencies is checked for null on its own, and each
            // check throws ArgumentNullException.
            sut = new UpdateHIEComponent(null, windowsProcessManager, installDetector);
        }

        [Test]
        [ExpectedException(typeof(ArgumentNullException))]
        public void Test_Null_Windows_Process_Manager_Throws_Exception()
        {
            sut = new UpdateHIEComponent(fileSystemManager, null, installDetector);
        }

        [Test]
        [ExpectedException(typeof(ArgumentNullException))]
        public void Test_Null_HIE_Install_Detector_Throws_Exception()
        {
            sut = new UpdateHIEComponent(fileSystemManager, windowsProcessManager, null);
        }

        [Test]
        public void Test_Execute_Returns_When_HIE_Not_Installed()
        {
            SetUpNormalScenario();

            // The detector reports no installation for the converted environment name.
            installDetector.Expect(h => h.HIEInstallationExistsFor(expectedEnvironmentName)).Return(false);

            var result = sut.Execute();

            Assert.AreEqual(result.Status, OperationStatus.Ignore);

            // With no installation, the installer must not be started with the upgrade path and
            // arguments.
            windowsProcessManager.AssertWasNotCalled(a => a.StartProcess(expectedInstallPath, expectedUpdateArguments));
        }

        [Test]
        public void Test_Execute_Fails_When_HIE_Update_Fails()
        {
            SetUpNormalScenario();

            // Exit code 1 from the installer process must turn into a Failure with a non-empty
            // error message.
            windowsProcessManager.Expect(a => a.StartProcess(expectedInstallPath, expectedUpdateArguments)).Return(1);
            installDetector.Expect(h => h.HIEInstallationExistsFor(expectedEnvironmentName)).Return(true);

            var result = sut.Execute();

            Assert.AreEqual(result.Status, OperationStatus.Failure);
            Assert.IsFalse(string.IsNullOrEmpty(result.Error));
            windowsProcessManager.AssertWasCalled(a => a.StartProcess(expectedInstallPath, expectedUpdateArguments));
        }

        [Test]
        public void Test_Execute_Succeeds_When_HIE_Update_Succeeds()
        {
            SetUpNormalScenario();

            // Exit code 0 is treated as a successful upgrade.
            windowsProcessManager.Expect(a => a.StartProcess(expectedInstallPath, expectedUpdateArguments)).Return(0);
            installDetector.Expect(h => h.HIEInstallationExistsFor(expectedEnvironmentName)).Return(true);

            var result = sut.Execute();

            Assert.AreEqual(result.Status, OperationStatus.Success);

            windowsProcessManager.AssertWasCalled(a => a.StartProcess(expectedInstallPath, expectedUpdateArguments));
        }

        [Test]
        public void Test_Revert()
        {
            SetUpNormalScenario();

            windowsProcessManager.Expect(a => a.StartProcess(expectedInstallPath, expectedUpdateArguments)).Return(0);
            installDetector.Expect(h => h.HIEInstallationExistsFor(expectedEnvironmentName)).Return(true);

            var executeResult = sut.Execute();
            // Revert runs on the same instance right after a successful Execute.
            var revertResult = sut.Revert();

            Assert.AreEqual(executeResult.Status, OperationStatus.Success);
            Assert.AreEqual(revertResult.Status, OperationStatus.Success);

            windowsProcessManager.AssertWasCalled(a => a.StartProcess(expectedInstallPath, expectedUpdateArguments));
        }

        [Test]
        public void Test_Execute_With_Pounded_Server_Name()
        {
            SetUpPoundedScenario();

            windowsProcessManager.Expect(a => a.StartProcess(expectedInstallPath, expectedUpdateArguments)).Return(0);
            // The detector expectation uses the converted name, so this passes only if the
            // component applies the same conversion to the '#' name.
            installDetector.Expect(h => h.HIEInstallationExistsFor(expectedEnvironmentName)).Return(true);

            var result = sut.Execute();

            Assert.AreEqual(result.Status, OperationStatus.Success);

            windowsProcessManager.AssertWasCalled(a => a.StartProcess(expectedInstallPath, expectedUpdateArguments));
        }

        [Test]
        public void Test_Revert_With_Pounded_Server_Name()
        {
            SetUpPoundedScenario();

            windowsProcessManager.Expect(a => a.StartProcess(expectedInstallPath, expectedUpdateArguments)).Return(0);
            installDetector.Expect(h => h.HIEInstallationExistsFor(expectedEnvironmentName)).Return(true);
             
            var executeResult = sut.Execute();
            // Reverting in the '#' scenario must also succeed, just as in the normal scenario.
            var revertResult = sut.Revert();

            Assert.AreEqual(executeResult.Status, OperationStatus.Success);
            Assert.AreEqual(revertResult.Status, OperationStatus.Success);

            windowsProcessManager.AssertWasCalled(a => a.StartProcess(expectedInstallPath, expectedUpdateArguments));
        }

        #endregion Tests
    }
}
