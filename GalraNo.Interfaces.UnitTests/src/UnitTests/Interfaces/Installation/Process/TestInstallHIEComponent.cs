/*
 * NUnit tests, using Rhino Mocks, for the step that runs an external HIE installer through a
 * mocked process manager. The installer path comes from the file system manager's current
 * directory. The arguments come from an environment name built from server, database and instance
 * number. SetUp creates only the mocks, so every test must first call a scenario method, which
 * builds the configuration, the component and the expected paths and arguments with the same
 * helpers the component uses. A process exit code of 0 counts as success and any other code as
 * failure. Revert runs the installer in Remove mode, and only after Execute has installed.
 */
using System;

using NUnit.Framework;

using Rhino.Mocks;

using GalraNo.Interfaces.Installation.Contracts.Configuration;
using GalraNo.Interfaces.Installation.Contracts.Core;
using GalraNo.Interfaces.Installation.Contracts.FileSystem;
using GalraNo.Interfaces.Installation.Contracts.Windows;
using GalraNo.Interfaces.Installation.Helpers;
using GalraNo.Interfaces.Installation.Process;
using GalraNo.Interfaces.MRI;
using GalraNo.Interfaces.MRI.Helpers;

namespace GalraNo.Interfaces.UnitTests.Interfaces.Installation.Process
{
	[TestFixture]
	public class TestInstallHIEComponent
	{
		private InstallHIEComponent sut;
		private RosettaInstallConfiguration configuration;
		private IFileSystemManager fileSystemManager;
		private IWindowsProcessManager windowsProcessManager;

		/// <summary>
		/// These defaults are overwritten by whichever scenario method a test calls.
		/// </summary>
		private string database = "Grover";
		private string server = "Elmo";
		private int instanceNumber = 2;
		/// <summary>
		/// Hard-coded expected name in the form server.database.instance: "Elmo", "Grover" and 2
		/// give "Elmo.Grover.2".
		/// </summary>
		private string environmentName = "Elmo.Grover.2";

		/// <summary>
		/// Returned by the mocked GetCurrentDirectory, so both the component and the test locate
		/// the installer under this directory.
		/// </summary>
		private string currentDirectory = @"x:\y\r";

		private string expectedInstallPath;
		private string expectedInstallArguments;
		private string expectedUninstallArguments;

		[SetUp]
		public void SetUp()
		{
			fileSystemManager = MockRepository.GenerateMock<IFileSystemManager>();
			windowsProcessManager = MockRepository.GenerateMock<IWindowsProcessManager>();
		}

		private void SetUpNormalScenario()
		{
			database = "Grover";
			server = "Elmo";
			instanceNumber = 2;
			environmentName = "Elmo.Grover.2";
			currentDirectory = @"x:\y\r";

			this.CommonSetUp();
		}

		private void SetUpScenarioTwo()
		{
			database = "Oscar";
			// The C# literal is Ernie\sql2010, a named SQL instance, whose backslash must not
			// reach the environment name as is.
			server = "Ernie\\sql2010";
			instanceNumber = 2;
			// The backslash becomes '#', so Ernie\sql2010, Oscar and 2 give this name.
			environmentName = "Ernie#sql2010.Oscar.2";	// Expected HIE format
			currentDirectory = @"x:\y\r";

			this.CommonSetUp();
		}

		private void CommonSetUp()
		{
			// Installing the gateway is on by default; tests that check the skip path turn it off
			// afterwards on this same object.
			configuration = new RosettaInstallConfiguration
			{
				ShouldInstallHIEGateway = true,
				DatabaseConnection = new DatabaseConnectionInfo
				{
					Database = database,
					Server = server
				},
				InstanceNumber = instanceNumber
			};

			sut = new InstallHIEComponent(fileSystemManager, windowsProcessManager);
			sut.LoadConfiguration(configuration);

			// Without this stub the mock would return null and the component's installer path
			// would not match expectedInstallPath.
			fileSystemManager
				.Expect(f => f.GetCurrentDirectory())
				.Return(currentDirectory);

			expectedInstallPath = HIECommandLineHelper.CreateHIEInstallerPath(currentDirectory);

			// The install arguments include the connection's server, database, username and
			// password. Username and password are never set here, so both sides pass the same
			// unset values.
			expectedInstallArguments = HIECommandLineHelper
				.CreateCommandLineArguments(
					HIEEnvironmentHelper.GetHIEEnvironmentFromEnvironment(environmentName),
					HIEInstallMode.Install,
					string.Empty,
					configuration.DatabaseConnection.Server,
					configuration.DatabaseConnection.Database,
					configuration.DatabaseConnection.Username,
					configuration.DatabaseConnection.Password);

			// Uninstall arguments carry only the environment, Remove mode and an empty string,
			// with no connection details.
			expectedUninstallArguments = HIECommandLineHelper
				.CreateCommandLineArguments(
					HIEEnvironmentHelper.GetHIEEnvironmentFromEnvironment(environmentName),
					HIEInstallMode.Remove,
					string.Empty);
		}

		[Test, ExpectedException(typeof(ArgumentNullException))]
		public void Test_Null_File_System_Manager_Throws_Exception()
		{
			// Act
			sut = new InstallHIEComponent(null, windowsProcessManager);
		}

		[Test, ExpectedException(typeof(ArgumentNullException))]
		public void Test_Null_Windows_Process_Manager_Throws_Exception()
		{
			// Act
			sut = new InstallHIEComponent(fileSystemManager, null);
		}

		[Test]
		public void Test_Execute_Doesnt_Install_HIE_When_Should_Install_Is_False()
		{
			// Arrange
			this.SetUpNormalScenario();

			// Set after LoadConfiguration, so the component must read the flag when Execute runs.
			configuration.ShouldInstallHIEGateway = false;

			// Act
			var result = sut.Execute();

			// Assert
			Assert.AreEqual(result.Status, OperationStatus.Succeeded);

			// Only an install call with these exact path and arguments is checked.
			windowsProcessManager.AssertWasNotCalled(a => a.StartProcess(expectedInstallPath, expectedInstallArguments));
		}

		[Test]
		public void Test_Execute_Fails_When_HIE_Install_Fails()
		{
			// Arrange
			this.SetUpNormalScenario();

			// A non-zero exit code from the installer must turn into a Failed result with an error
			// message.
			windowsProcessManager
				.Expect(a => a.StartProcess(expectedInstallPath, expectedInstallArguments))
				.Return(1);

			// Act
			var result = sut.Execute();

			// Assert
			Assert.AreEqual(result.Status, OperationStatus.Failed);
			Assert.IsFalse(string.IsNullOrEmpty(result.Error));

			windowsProcessManager.AssertWasCalled(a => a.StartProcess(expectedInstallPath, expectedInstallArguments));
		}

		[Test]
		public void Test_Execute_Succeeds_When_HIE_Install_Succeeds()
		{
			// Arrange
			this.SetUpNormalScenario();

			// Exit code 0 is the success signal.
			windowsProcessManager
				.Expect(a => a.StartProcess(expectedInstallPath, expectedInstallArguments))
				.Return(0);

			// Act
			var result = sut.Execute();

			// Assert
			Assert.AreEqual(result.Status, OperationStatus.Succeeded);

			windowsProcessManager.AssertWasCalled(a => a.StartProcess(expectedInstallPath, expectedInstallArguments));
		}

		[Test]
		public void Test_Revert_Doesnt_Run_When_Install_Didnt_Run()
		{
			// Arrange
			this.SetUpNormalScenario();

			configuration.ShouldInstallHIEGateway = false;

			// Act
			var executeResult = sut.Execute();
			var revertResult = sut.Revert();

			// Assert
			Assert.AreEqual(executeResult.Status, OperationStatus.Succeeded);
			Assert.AreEqual(revertResult.Status, OperationStatus.Succeeded);

			// Revert must not run the uninstaller when Execute installed nothing.
			windowsProcessManager.AssertWasNotCalled(a => a.StartProcess(expectedInstallPath, expectedUninstallArguments));
		}

		[Test]
		public void Test_Revert_Fails_When_HIE_Uninstall_Fails()
		{
			// Arrange
			this.SetUpNormalScenario();

			windowsProcessManager
				.Expect(a => a.StartProcess(expectedInstallPath, expectedInstallArguments))
				.Return(0);

			// Install and uninstall calls go to the same method and are told apart only by their
			// argument strings, so each gets its own expectation and return code.
			windowsProcessManager
				.Expect(a => a.StartProcess(expectedInstallPath, expectedUninstallArguments))
				.Return(1);

			// Act
			var executeResult = sut.Execute();
			var revertResult = sut.Revert();

			// Assert
			Assert.AreEqual(executeResult.Status, OperationStatus.Succeeded);
			Assert.AreEqual(revertResult.Status, OperationStatus.Failed);
			// A failed uninstall must also report error text.
			Assert.IsFalse(string.IsNullOrEmpty(revertResult.Error));

			windowsProcessManager.AssertWasCalled(a => a.StartProcess(expectedInstallPath, expectedInstallArguments));
			windowsProcessManager.AssertWasCalled(a => a.StartProcess(expectedInstallPath, expectedUninstallArguments));
		}

		[Test]
		public void Test_Revert_Succeeds_When_HIE_Uninstall_Succeeds()
		{
			// Arrange
			this.SetUpNormalScenario();

			windowsProcessManager
				.Expect(a => a.StartProcess(expectedInstallPath, expectedInstallArguments))
				.Return(0);

			windowsProcessManager
				.Expect(a => a.StartProcess(expectedInstallPath, expectedUninstallArguments))
				.Return(0);

			// Act
			var executeResult = sut.Execute();
			var revertResult = sut.Revert();

			// Assert
			Assert.AreEqual(executeResult.Status, OperationStatus.Succeeded);
			Assert.AreEqual(revertResult.Status, OperationStatus.Succeeded);

			windowsProcessManager.AssertWasCalled(a => a.StartProcess(expectedInstallPath, expectedInstallArguments));
			windowsProcessManager.AssertWasCalled(a => a.StartProcess(expectedInstallPath, expectedUninstallArguments));
		}

		// Pound server tests

		[Test]
		public void Test_Execute_Succeeds_With_Pound_Server()
		{
			// Arrange
			this.SetUpScenarioTwo();

			// With the pound server scenario, the expected arguments match only if the component
			// replaced the backslash in the server name when building the environment.
			windowsProcessManager
				.Expect(a => a.StartProcess(expectedInstallPath, expectedInstallArguments))
				.Return(0);

			// Act
			var result = sut.Execute();

			// Assert
			Assert.AreEqual(result.Status, OperationStatus.Succeeded);

			windowsProcessManager.AssertWasCalled(a => a.StartProcess(expectedInstallPath, expectedInstallArguments));
		}

		[Test]
		public void Test_Revert_Succeeds_When_HIE_Uninstall_Succeeds_With_Pound_Server()
		{
			// Arrange
			this.SetUpScenarioTwo();

			windowsProcessManager
				.Expect(a => a.StartProcess(expectedInstallPath, expectedInstallArguments))
				.Return(0);

			// The uninstall must use the same '#' form of the environment name as the install.
			windowsProcessManager
				.Expect(a => a.StartProcess(expectedInstallPath, expectedUninstallArguments))
				.Return(0);

			// Act
			var executeResult = sut.Execute();
			var revertResult = sut.Revert();

			// Assert
			Assert.AreEqual(executeResult.Status, OperationStatus.Succeeded);
			Assert.AreEqual(revertResult.Status, OperationStatus.Succeeded);

			windowsProcessManager.AssertWasCalled(a => a.StartProcess(expectedInstallPath, expectedInstallArguments));
			windowsProcessManager.AssertWasCalled(a => a.StartProcess(expectedInstallPath, expectedUninstallArguments));
		}
	}
}
