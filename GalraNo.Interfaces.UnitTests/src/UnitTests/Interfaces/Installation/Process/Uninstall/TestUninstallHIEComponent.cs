/*
 * Unit tests for UninstallHIEComponent, using Rhino Mocks for the file system, process launcher
 * and HIE installation detector. Each test runs against new mocks, loads a configuration through
 * one of three scenario helpers and records what the mocks should return. It then calls Execute,
 * and sometimes Revert, and checks the status and which installer command lines were started.
 * Expected installer paths and arguments come from HIECommandLineHelper and HIEEnvironmentHelper
 * rather than literal strings. The tests therefore pin which values the component passes to those
 * helpers and how it reacts to exit codes, not the exact command-line text. Exit code 0 maps to
 * Success, and a nonzero code maps to Error with a non-empty message.
 */
using System;
using GalraNo.Interfaces.Installation.Contracts.Configuration;
using GalraNo.Interfaces.Installation.Contracts.Core;
using GalraNo.Interfaces.Installation.Contracts.FileSystem;
using GalraNo.Interfaces.Installation.Contracts.HIE;
using GalraNo.Interfaces.Installation.Contracts.Windows;
using GalraNo.Interfaces.Installation.Helpers;
using GalraNo.Interfaces.Installation.Process.Uninstall;
using GalraNo.Interfaces.MRI.Core;
using GalraNo.Interfaces.MRI.Helpers;
using NUnit.Framework;
using Rhino.Mocks;

namespace GalraNo.Interfaces.UnitTests.Interfaces.Installation.Process.Uninstall
{
    [TestFixture]
    public class TestUninstallHIEComponent
    {
        /// <summary>
        /// Component under test; SetUp rebuilds it before every test, and a constructor test may
        /// replace it.
        /// </summary>
        private UninstallHIEComponent sut;
        /// <summary>
        /// Configuration most recently passed to LoadConfiguration; tests read ConfigBackUpPath
        /// from it to build the expected arguments.
        /// </summary>
        private RosettaInstallConfiguration configuration;
        private IFileSystemManager fileSystemManager;
        private IWindowsProcessManager windowsProcessManager;
        private IHIEInstallationDetector installDetector;
        /// <summary>
        /// Raw environment name from which the main service name is built; the component is
        /// expected to derive the HIE name from it, not receive it directly.
        /// </summary>
        private string environmentName;
        /// <summary>
        /// HIE environment name produced from environmentName by HIEEnvironmentHelper. The detector
        /// expectation and the installer arguments are keyed on it, so a test only matches if the
        /// component derives the same value from the service name.
        /// </summary>
        private string expectedEnvironmentName;
        /// <summary>
        /// Service name built as environmentName + "." + the keyword; it is the only environment
        /// input the configuration hands to the component.
        /// </summary>
        private string mainServiceName;

        [SetUp]
        public void SetUp()
        {
            // NUnit runs SetUp before each test, so every test starts with new mocks and no
            // expectations or recorded calls left over from another test.
            this.fileSystemManager = MockRepository.GenerateMock<IFileSystemManager>();
            this.windowsProcessManager = MockRepository.GenerateMock<IWindowsProcessManager>();
            this.installDetector = MockRepository.GenerateMock<IHIEInstallationDetector>();
            // The constructor only receives the collaborators; configuration is supplied later
            // through LoadConfiguration in the scenario helpers, so each test must call one of
            // them before Execute.
            this.sut = new UninstallHIEComponent(this.fileSystemManager, this.windowsProcessManager, this.installDetector);
        }

        /// <summary>
        /// Baseline scenario: a plain dotted environment name with config backup turned on, so the
        /// backup path is expected in the installer arguments.
        /// </summary>
        private void SetUpNormalScenario()
        {
            this.environmentName = "Orange.Apple.3";
            this.expectedEnvironmentName = HIEEnvironmentHelper.GetHIEEnvironmentFromEnvironment(this.environmentName);
            this.mainServiceName = this.environmentName + "." + MainRosettaService.ServiceNameKeyWord;
            this.configuration = new RosettaInstallConfiguration()
            {
                SelectedMainServiceName = this.mainServiceName,
                BackUpConfigs = true,
                ConfigBackUpPath = "x:\\y",
            };
            // Loads the configuration into the component SetUp already built; Execute and Revert
            // in the tests rely on this state.
            this.sut.LoadConfiguration(this.configuration);
        }

        /// <summary>
        /// Same as the normal scenario, but the environment name contains a '#', which checks that
        /// the name survives the round trip through the service name into the HIE environment name.
        /// </summary>
        private void SetUpPoundedScenario()
        {
            this.environmentName = "buildhost-33#sql2008.Orange.3";
            this.expectedEnvironmentName = HIEEnvironmentHelper.GetHIEEnvironmentFromEnvironment(this.environmentName);
            this.mainServiceName = this.environmentName + "." + MainRosettaService.ServiceNameKeyWord;
            this.configuration = new RosettaInstallConfiguration()
            {
                SelectedMainServiceName = this.mainServiceName,
                BackUpConfigs = true,
                ConfigBackUpPath = "x:\\y",
            };
            this.sut.LoadConfiguration(this.configuration);
        }

        /// <summary>
        /// Backup is off while ConfigBackUpPath is still set; the test using this scenario expects
        /// string.Empty in the arguments, so the component must ignore the path whenever
        /// BackUpConfigs is false.
        /// </summary>
        private void SetUpScenarioWithoutConfigBackUp()
        {
            this.environmentName = "buildhost-33#sql2008.Orange.3";
            this.expectedEnvironmentName = HIEEnvironmentHelper.GetHIEEnvironmentFromEnvironment(this.environmentName);
            this.mainServiceName = this.environmentName + "." + MainRosettaService.ServiceNameKeyWord;
            this.configuration = new RosettaInstallConfiguration()
            {
                SelectedMainServiceName = this.mainServiceName,
                BackUpConfigs = false,
                ConfigBackUpPath = "x:\\y",
            };
            this.sut.LoadConfiguration(this.configuration);
        }

        #region Testing Constructor

        /// <summary>
        /// NUnit's ExpectedException attribute passes the test only if the body throws
        /// ArgumentNullException; the constructor must reject each of its three dependencies when
        /// it is null.
        /// </summary>
        [Test]
        [ExpectedException(typeof(ArgumentNullException))]
        public void Test_Null_File_System_Manager_Throws_Exception()
        {
            this.sut = new UninstallHIEComponent(null, this.windowsProcessManager, this.installDetector);
        }

        [Test]
        [ExpectedException(typeof(ArgumentNullException))]
        public void Test_Null_Windows_Process_Manager_Throws_Exception()
        {
            this.sut = new UninstallHIEComponent(this.fileSystemManager, null, this.installDetector);
        }

        [Test]
        [ExpectedException(typeof(ArgumentNullException))]
        public void Test_Null_HIE_Install_Detector_Throws_Exception()
        {
            this.sut = new UninstallHIEComponent(this.fileSystemManager, this.windowsProcessManager, null);
        }

        #endregion

        #region Testing Execute

        /// <summary>
        /// When the detector reports no installation, Execute is expected to succeed without
        /// starting any process.
        /// </summary>
        [Test]
        public void Test_Execute_Returns_When_Already_Uninstalled()
        {
            this.SetUpNormalScenario();
            // Expect ties the detector mock to the derived HIE name; if the component asks with
            // any other name, the mock returns the default false.
            this.installDetector.Expect(i => i.HIEInstallationExistsFor(this.expectedEnvironmentName)).Return(false);

            OperationResult result = this.sut.Execute();

            Assert.AreEqual(result.Status, OperationStatus.Success);
            // Arg<string>.Is.Anything makes this assert that StartProcess was never called with
            // any arguments at all, not just with the uninstall ones.
            this.windowsProcessManager.AssertWasNotCalled(w => w.StartProcess(Arg<string>.Is.Anything, Arg<string>.Is.Anything));
        }

        [Test]
        public void Test_Execute_Fails_When_HIE_Uninstall_Fails()
        {
            this.SetUpNormalScenario();
            this.installDetector.Expect(i => i.HIEInstallationExistsFor(this.expectedEnvironmentName)).Return(true);
            // The installer path is expected to be built from the current directory, so the
            // stubbed value here must match what is passed to CreateHIEInstallerPath below.
            this.fileSystemManager.Expect(f => f.GetCurrentDirectory()).Return("x:\\y\\z\\");
            string expectedInstallPath = HIECommandLineHelper.CreateHIEInstallerPath("x:\\y\\z\\");
            string expectedArguments = HIECommandLineHelper.CreateCommandLineArguments(this.expectedEnvironmentName, HIEInstallMode.Uninstall, this.configuration.ConfigBackUpPath);
            // A nonzero exit code from the installer (1 here) is the failure signal the component
            // must turn into an Error result.
            this.windowsProcessManager.Expect(w => w.StartProcess(expectedInstallPath, expectedArguments)).Return(1);
            
            OperationResult result = this.sut.Execute();

            Assert.AreEqual(result.Status, OperationStatus.Error);
            // A failed uninstall must report both Error status and a non-empty error message.
            Assert.IsFalse(string.IsNullOrEmpty(result.Error));
            this.windowsProcessManager.AssertWasCalled(w => w.StartProcess(expectedInstallPath, expectedArguments));
        }

        [Test]
        public void Test_Execute_When_HIE_Uninstall_Succeeds()
        {
            this.SetUpNormalScenario();
            this.installDetector.Expect(i => i.HIEInstallationExistsFor(this.expectedEnvironmentName)).Return(true);
            this.fileSystemManager.Expect(f => f.GetCurrentDirectory()).Return("x:\\y\\z\\");
            string expectedInstallPath = HIECommandLineHelper.CreateHIEInstallerPath("x:\\y\\z\\");
            string expectedArguments = HIECommandLineHelper.CreateCommandLineArguments(this.expectedEnvironmentName, HIEInstallMode.Uninstall, this.configuration.ConfigBackUpPath);
            // Exit code 0 is treated as success.
            this.windowsProcessManager.Expect(w => w.StartProcess(expectedInstallPath, expectedArguments)).Return(0);

            OperationResult result = this.sut.Execute();

            Assert.AreEqual(result.Status, OperationStatus.Success);
            this.windowsProcessManager.AssertWasCalled(w => w.StartProcess(expectedInstallPath, expectedArguments));
        }

        #endregion

        #region Testing Revert

        /// <summary>
        /// Execute runs here and fails with exit code 1. Revert must then report Success without
        /// starting the installer in install mode, because nothing was removed that would need
        /// reinstalling.
        /// </summary>
        [Test]
        public void Test_Revert_Returns_When_Execute_Not_Run()
        {
            this.SetUpNormalScenario();
            this.installDetector.Expect(i => i.HIEInstallationExistsFor(this.expectedEnvironmentName)).Return(true);
            this.fileSystemManager.Expect(f => f.GetCurrentDirectory()).Return("x:\\y\\z\\");
            string expectedInstallPath = HIECommandLineHelper.CreateHIEInstallerPath("x:\\y\\z\\");
            string expectedUninstallArguments = HIECommandLineHelper.CreateCommandLineArguments(this.expectedEnvironmentName, HIEInstallMode.Uninstall, this.configuration.ConfigBackUpPath);
            // Install-mode arguments are built only so the assert below can check they were never
            // used.
            string expectedInstallArguments = HIECommandLineHelper.CreateCommandLineArguments(this.expectedEnvironmentName, HIEInstallMode.Install, this.configuration.ConfigBackUpPath);
            this.windowsProcessManager.Expect(w => w.StartProcess(expectedInstallPath, expectedUninstallArguments)).Return(1);

            OperationResult executeResult = this.sut.Execute();
            OperationResult revertResult = this.sut.Revert();

            Assert.AreEqual(executeResult.Status, OperationStatus.Error);
            Assert.IsFalse(string.IsNullOrEmpty(executeResult.Error));
            this.windowsProcessManager.AssertWasCalled(w => w.StartProcess(expectedInstallPath, expectedUninstallArguments));
            Assert.AreEqual(revertResult.Status, OperationStatus.Success);
            // Checks only the install command line; the uninstall call made during Execute is
            // allowed and is asserted separately above.
            this.windowsProcessManager.AssertWasNotCalled(w => w.StartProcess(expectedInstallPath, expectedInstallArguments));
        }

        /// <summary>
        /// Uninstall succeeds (0) but the reinstall started by Revert exits with 1, so Revert must
        /// return Error with a message while Execute stays Success.
        /// </summary>
        [Test]
        public void Test_Revert_Fails_When_HIE_Uninstall_Fails()
        {
            this.SetUpNormalScenario();
            this.installDetector.Expect(i => i.HIEInstallationExistsFor(this.expectedEnvironmentName)).Return(true);
            this.fileSystemManager.Expect(f => f.GetCurrentDirectory()).Return("x:\\y\\z\\");
            string expectedInstallPath = HIECommandLineHelper.CreateHIEInstallerPath("x:\\y\\z\\");
            string expectedUninstallArguments = HIECommandLineHelper.CreateCommandLineArguments(this.expectedEnvironmentName, HIEInstallMode.Uninstall, this.configuration.ConfigBackUpPath);
            string expectedInstallArguments = HIECommandLineHelper.CreateCommandLineArguments(this.expectedEnvironmentName, HIEInstallMode.Install, this.configuration.ConfigBackUpPath);
            this.windowsProcessManager.Expect(w => w.StartProcess(expectedInstallPath, expectedUninstallArguments)).Return(0);
            // Both expectations are on the same StartProcess method; Rhino Mocks tells them apart
            // by argument values, so the uninstall and install command lines must differ for each
            // to get its own exit code.
            this.windowsProcessManager.Expect(w => w.StartProcess(expectedInstallPath, expectedInstallArguments)).Return(1);

            OperationResult executeResult = this.sut.Execute();
            OperationResult revertResult = this.sut.Revert();

            Assert.AreEqual(executeResult.Status, OperationStatus.Success);
            this.windowsProcessManager.AssertWasCalled(w => w.StartProcess(expectedInstallPath, expectedUninstallArguments));
            Assert.AreEqual(revertResult.Status, OperationStatus.Error);
            Assert.IsFalse(string.IsNullOrEmpty(revertResult.Error));
            this.windowsProcessManager.AssertWasCalled(w => w.StartProcess(expectedInstallPath, expectedInstallArguments));
        }

        /// <summary>
        /// Full round trip: a successful uninstall followed by Revert, which must rerun the
        /// installer in install mode with the same path, HIE name and backup path.
        /// </summary>
        [Test]
        public void Test_Revert_Succeeds_When_HIE_Install_Succeeds()
        {
            this.SetUpNormalScenario();
            this.installDetector.Expect(i => i.HIEInstallationExistsFor(this.expectedEnvironmentName)).Return(true);
            this.fileSystemManager.Expect(f => f.GetCurrentDirectory()).Return("x:\\y\\z\\");
            string expectedInstallPath = HIECommandLineHelper.CreateHIEInstallerPath("x:\\y\\z\\");
            string expectedUninstallArguments = HIECommandLineHelper.CreateCommandLineArguments(this.expectedEnvironmentName, HIEInstallMode.Uninstall, this.configuration.ConfigBackUpPath);
            string expectedInstallArguments = HIECommandLineHelper.CreateCommandLineArguments(this.expectedEnvironmentName, HIEInstallMode.Install, this.configuration.ConfigBackUpPath);
            this.windowsProcessManager.Expect(w => w.StartProcess(expectedInstallPath, expectedUninstallArguments)).Return(0);
            this.windowsProcessManager.Expect(w => w.StartProcess(expectedInstallPath, expectedInstallArguments)).Return(0);

            OperationResult executeResult = this.sut.Execute();
            OperationResult revertResult = this.sut.Revert();

            Assert.AreEqual(executeResult.Status, OperationStatus.Success);
            this.windowsProcessManager.AssertWasCalled(w => w.StartProcess(expectedInstallPath, expectedUninstallArguments));
            Assert.AreEqual(revertResult.Status, OperationStatus.Success);
            this.windowsProcessManager.AssertWasCalled(w => w.StartProcess(expectedInstallPath, expectedInstallArguments));
        }

        /// <summary>
        /// Runs the successful Execute path with the '#'-containing environment name.
        /// </summary>
        [Test]
        public void Test_Execute_With_Pounded_Service()
        {
            this.SetUpPoundedScenario();
            this.installDetector.Expect(i => i.HIEInstallationExistsFor(this.expectedEnvironmentName)).Return(true);
            this.fileSystemManager.Expect(f => f.GetCurrentDirectory()).Return("x:\\y\\z\\");
            string expectedInstallPath = HIECommandLineHelper.CreateHIEInstallerPath("x:\\y\\z\\");
            string expectedArguments = HIECommandLineHelper.CreateCommandLineArguments(this.expectedEnvironmentName, HIEInstallMode.Uninstall, this.configuration.ConfigBackUpPath);
            this.windowsProcessManager.Expect(w => w.StartProcess(expectedInstallPath, expectedArguments)).Return(0);

            OperationResult result = this.sut.Execute();

            Assert.AreEqual(result.Status, OperationStatus.Success);
            this.windowsProcessManager.AssertWasCalled(w => w.StartProcess(expectedInstallPath, expectedArguments));
        }

        /// <summary>
        /// Runs the full Execute and Revert path with the '#'-containing environment name; both
        /// installer calls must use the HIE name derived from it.
        /// </summary>
        [Test]
        public void Test_Revert_With_Pounded_Service()
        {
            this.SetUpPoundedScenario();
            this.installDetector.Expect(i => i.HIEInstallationExistsFor(this.expectedEnvironmentName)).Return(true);
            this.fileSystemManager.Expect(f => f.GetCurrentDirectory()).Return("x:\\y\\z\\");
            string expectedInstallPath = HIECommandLineHelper.CreateHIEInstallerPath("x:\\y\\z\\");
            string expectedUninstallArguments = HIECommandLineHelper.CreateCommandLineArguments(this.expectedEnvironmentName, HIEInstallMode.Uninstall, this.configuration.ConfigBackUpPath);
            string expectedInstallArguments = HIECommandLineHelper.CreateCommandLineArguments(this.expectedEnvironmentName, HIEInstallMode.Install, this.configuration.ConfigBackUpPath);
            this.windowsProcessManager.Expect(w => w.StartProcess(expectedInstallPath, expectedUninstallArguments)).Return(0);
            this.windowsProcessManager.Expect(w => w.StartProcess(expectedInstallPath, expectedInstallArguments)).Return(0);

            OperationResult executeResult = this.sut.Execute();
            OperationResult revertResult = this.sut.Revert();

            Assert.AreEqual(executeResult.Status, OperationStatus.Success);
            this.windowsProcessManager.AssertWasCalled(w => w.StartProcess(expectedInstallPath, expectedUninstallArguments));
            Assert.AreEqual(revertResult.Status, OperationStatus.Success);
            this.windowsProcessManager.AssertWasCalled(w => w.StartProcess(expectedInstallPath, expectedInstallArguments));
        }

        /// <summary>
        /// With BackUpConfigs false, both the uninstall and the reinstall arguments are expected to
        /// carry string.Empty for the backup path, even though ConfigBackUpPath holds a value.
        /// </summary>
        [Test]
        public void Test_Execute_And_Revert_With_Config_Back_Up_Set_To_False()
        {
            this.SetUpScenarioWithoutConfigBackUp();
            this.installDetector.Expect(i => i.HIEInstallationExistsFor(this.expectedEnvironmentName)).Return(true);
            this.fileSystemManager.Expect(f => f.GetCurrentDirectory()).Return("x:\\y\\z\\");
            string expectedInstallPath = HIECommandLineHelper.CreateHIEInstallerPath("x:\\y\\z\\");
            // string.Empty is passed instead of this.configuration.ConfigBackUpPath; if the
            // component forwarded the configured path, these expectations would not match and the
            // asserts below would fail.
            string expectedUninstallArguments = HIECommandLineHelper.CreateCommandLineArguments(this.expectedEnvironmentName, HIEInstallMode.Uninstall, string.Empty);
            string expectedInstallArguments = HIECommandLineHelper.CreateCommandLineArguments(this.expectedEnvironmentName, HIEInstallMode.Install, string.Empty);
            this.windowsProcessManager.Expect(w => w.StartProcess(expectedInstallPath, expectedUninstallArguments)).Return(0);
            this.windowsProcessManager.Expect(w => w.StartProcess(expectedInstallPath, expectedInstallArguments)).Return(0);

            OperationResult executeResult = this.sut.Execute();
            OperationResult revertResult = this.sut.Revert();

            Assert.AreEqual(executeResult.Status, OperationStatus.Success);
            this.windowsProcessManager.AssertWasCalled(w => w.StartProcess(expectedInstallPath, expectedUninstallArguments));
            Assert.AreEqual(revertResult.Status, OperationStatus.Success);
            this.windowsProcessManager.AssertWasCalled(w => w.StartProcess(expectedInstallPath, expectedInstallArguments));
        }

        #endregion
    }
}
