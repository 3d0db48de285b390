/*
 * Tests for InstallHIEComponent, which takes a file system manager and a Windows process manager.
 * SetUp creates fresh Rhino mocks for both before every test. The scenario helpers overwrite the
 * connection fields and then call CommonSetUp. CommonSetUp builds an install configuration from
 * those fields, creates and configures the component, and makes the mocked GetCurrentDirectory
 * return currentDirectory. It then works out the expected installer path and the install and
 * uninstall arguments through HIECommandLineHelper. The two tests shown check that each
 * constructor argument is rejected when null.
 */
using System;
using GalraNo.Interfaces.Installation.Contracts.Configuration;
using GalraNo.Interfaces.Installation.Contracts.FileSystem;
using GalraNo.Interfaces.Installation.Contracts.Windows;
using GalraNo.Interfaces.Installation.Enums;
using GalraNo.Interfaces.Installation.Helpers;
using GalraNo.Interfaces.Installation.Process.Install;
using GalraNo.Interfaces.MRI.Helpers;
using NUnit.Framework;
using Rhino.Mocks;

namespace GalraNo.Interfaces.UnitTests.Interfaces.Installation.Process.Install {
    [TestFixture]
    public class TestInstallHIEComponent {
        private InstallHIEComponent sut;
        private RosettaInstallConfiguration configuration;
        private IFileSystemManager fileSystemManager;
        private IWindowsProcessManager windowsProcessManager;

        private string database = "Grover";
        private string server = "Elmo";
        private int instanceNumber = 2;
        /// <summary>
        /// The environment name joins server, database and instance number with dots, e.g. "Elmo" +
        /// "Grover" + 2 gives "Elmo.Grover.2".
        /// </summary>
        private string environmentName = "Elmo.Grover.2";

        private string currentDirectory = @"x:\y\r";
        /// <summary>
        /// These expected values are computed by the same helpers the component is built around,
        /// not written as literals.
        /// </summary>
        private string expectedInstallPath;
        private string expectedInstallArguments;
        private string expectedUninstallArguments;


        [SetUp]
        public void SetUp() {
            // New mocks for each test keep expectations set in one test from leaking into another.
            fileSystemManager = MockRepository.GenerateMock<IFileSystemManager>();
            windowsProcessManager = MockRepository.GenerateMock<IWindowsProcessManager>();
        }

        private void SetUpNormalScenario() {
            // This resets every field, so the scenario does not depend on values left by an
            // earlier helper call.
            database = "Grover";
            server = "Elmo";
            instanceNumber = 2;
            environmentName = "Elmo.Grover.2";
            currentDirectory = @"x:\y\r";
            CommonSetUp();
        }

        private void SetUpScenarioTwo() {
            database = "Oscar";
            server = @"Ernie\sql2010";
            instanceNumber = 2;
            // A backslash in the server name shows up as '#' in the environment name:
            // "Ernie\sql2010" becomes "Ernie#sql2010.Oscar.2".
            environmentName = "Ernie#sql2010.Oscar.2";
            currentDirectory = @"x:\y\r";
            CommonSetUp();
        }

        private void CommonSetUp() {
            configuration = new RosettaInstallConfiguration() {
                ShouldInstallHIEGateway = true,
                DatabaseConnection = new DatabaseConnectionInfo() {
                    Database = database,
                    Server = server
                },
                InstanceNumber = instanceNumber
            };

            // The component is created and given its configuration before the directory
            // expectation is recorded.
            sut = new InstallHIEComponent(fileSystemManager, windowsProcessManager);
            sut.LoadConfiguration(configuration);

            // Any call to GetCurrentDirectory on the mock returns currentDirectory, the same value
            // used for expectedInstallPath.
            fileSystemManager.Expect(f => f.GetCurrentDirectory()).Return(currentDirectory);
            expectedInstallPath = HIECommandLineHelper.CreateHIEInstallerPath(currentDirectory);
            // Username and Password are never set in the configuration, so the install arguments
            // get whatever DatabaseConnectionInfo holds by default.
            expectedInstallArguments = HIECommandLineHelper.CreateCommandLineArguments(
                HIEEnvironmentHelper.GetHIEEnvironmentFromEnvironment(environmentName), HIEInstallMode.Install,
                configuration.DatabaseConnection.Server,
                configuration.DatabaseConnection.Database,
                configuration.DatabaseConnection.Username,
                configuration.DatabaseConnection.Password);
            // Uninstall arguments take only the environment and the mode, with no connection
            // details.
            expectedUninstallArguments = HIECommandLineHelper.CreateCommandLineArguments(
                HIEEnvironmentHelper.GetHIEEnvironmentFromEnvironment(environmentName), HIEInstallMode.Uninstall);
        }

        [Test]
        [ExpectedException(typeof(ArgumentNullException))]
        public void Test_Null_File_System_Manager_Throws_Exception() {
            // The ExpectedException attribute makes the test pass only if the constructor throws
            // ArgumentNullException; the assignment just calls the constructor.
            sut = new InstallHIEComponent(null, windowsProcessManager);
        }

        [Test]
        [ExpectedException(typeof(ArgumentNullException))]
        public void Test_Null_Windows_Process_Manager_Throws_Exception() {
            sut = new InstallHIEComponent(fileSystemManager, null);
        }
    }
}
