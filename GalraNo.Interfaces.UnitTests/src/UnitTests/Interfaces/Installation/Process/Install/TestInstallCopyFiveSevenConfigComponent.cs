/*
 * NUnit tests, using Rhino Mocks, for the install step that copies a config file into the install
 * directory during an upgrade. SetUp builds a configuration whose source and target paths both
 * come from ConfigFileHelper.CreateFullConfigPath, then loads it into a component backed by a
 * mocked file system manager. Each test sets UpgradeFromFiveSeven only after LoadConfiguration, so
 * the tests rely on the component reading that same configuration object when Execute and Revert
 * run. With the flag off, no file is touched. With it on, Execute copies the file with overwrite
 * set to true and Revert deletes the copy; thrown exceptions must come back as a Failed result
 * with error text.
 */
using System;

using NUnit.Framework;

using Rhino.Mocks;

using GalraNo.Interfaces.Installation.Contracts.Configuration;
using GalraNo.Interfaces.Installation.Contracts.Core;
using GalraNo.Interfaces.Installation.Contracts.FileSystem;
using GalraNo.Interfaces.Installation.Helpers;
using GalraNo.Interfaces.Installation.Process.Install;

namespace GalraNo.Interfaces.UnitTests.Interfaces.Installation.Process.Install
{
	[TestFixture]
	public class TestInstallCopyFiveSevenConfigComponent
	{
		private InstallCopyFiveSevenConfigComponent sut;
		private RosettaInstallConfiguration configuration;
		private IFileSystemManager fileSystemManager;

		/// <summary>
		/// Target install directory; the expected copy destination is derived from it with the same
		/// helper used for the source.
		/// </summary>
		private string installPath = @"c:\g\t";
		private string sourcePath;

		[SetUp]
		public void SetUp()
		{
			fileSystemManager = MockRepository.GenerateMock<IFileSystemManager>();
			// The source path is built by the helper rather than written out in full, so it stays
			// in step with the component's file name.
			sourcePath = ConfigFileHelper.CreateFullConfigPath(@"r:\t\");

			configuration = new RosettaInstallConfiguration
			{
				InstallPath = installPath,
				FiveSevenConfigFilePath = sourcePath
			};

			sut = new InstallCopyFiveSevenConfigComponent(fileSystemManager);
			sut.LoadConfiguration(configuration);
		}

		/// <summary>
		/// The test passes only if the constructor throws ArgumentNullException; the instance built
		/// in SetUp plays no part.
		/// </summary>
		[Test, ExpectedException(typeof(ArgumentNullException))]
		public void Test_Null_File_System_Manager_Throws_Exception()
		{
			// Act
			sut = new InstallCopyFiveSevenConfigComponent(null);
		}

		[Test]
		public void Test_Execute_Returns_When_Not_Upgrading_From_Five_Seven()
		{
			// Arrange
			configuration.UpgradeFromFiveSeven = false;

			// Act
			var result = sut.Execute();

			// Assert
			Assert.AreEqual(result.Status, OperationStatus.Succeeded);

			// Arg<T>.Is.Anything makes any CopyFile call fail this test, whatever its arguments.
			fileSystemManager.AssertWasNotCalled(f => f.CopyFile(Arg<string>.Is.Anything, Arg<string>.Is.Anything, Arg<bool>.Is.Anything));
		}

		[Test]
		public void Test_Execute_Handles_Unexpected_Exception()
		{
			// Arrange
			configuration.UpgradeFromFiveSeven = true;

			var expectedPath = ConfigFileHelper.CreateFullConfigPath(configuration.InstallPath);

			// ProgressHelper records each ProgressChanged event so the test can count them.
			ProgressHelper helper = new ProgressHelper();
			sut.ProgressChanged += helper.ProgressHelper_ProgressUpdated;

			// The mock throws only for this exact source, destination and overwrite flag, so the
			// failure path is reached only if the component passes those values.
			fileSystemManager
				.Expect(f => f.CopyFile(sourcePath, expectedPath, true))
				.Throw(new Exception());

			// Act
			var result = sut.Execute();

			// Assert
			Assert.AreEqual(result.Status, OperationStatus.Failed);
			// Beyond the Failed status, the result must carry a non-empty error message.
			Assert.IsFalse(string.IsNullOrEmpty(result.Error));

			fileSystemManager.AssertWasCalled(f => f.CopyFile(sourcePath, expectedPath, true));
			// Progress must still be reported when the copy fails.
			Assert.IsTrue(helper.EventCalls.Count > 0);
		}

		[Test]
		public void Test_Execute()
		{
			// Arrange
			configuration.UpgradeFromFiveSeven = true;

			var expectedPath = ConfigFileHelper.CreateFullConfigPath(configuration.InstallPath);

			ProgressHelper helper = new ProgressHelper();
			sut.ProgressChanged += helper.ProgressHelper_ProgressUpdated;

			// Act
			var result = sut.Execute();

			// Assert
			Assert.AreEqual(result.Status, OperationStatus.Succeeded);

			// The overwrite flag must be true, so an existing config file at the destination is
			// replaced.
			fileSystemManager.AssertWasCalled(f => f.CopyFile(sourcePath, expectedPath, true));
			Assert.IsTrue(helper.EventCalls.Count > 0);
		}

		[Test]
		public void Test_Revert_Returns_When_Not_Upgrading_From_Five_Seven()
		{
			// Arrange
			configuration.UpgradeFromFiveSeven = false;

			var expectedPath = ConfigFileHelper.CreateFullConfigPath(configuration.InstallPath);

			// Act
			var executeResult = sut.Execute();
			// Revert is called after Execute, as a caller would, so the test covers whatever state
			// Execute leaves behind.
			var revertResult = sut.Revert();

			// Assert
			Assert.AreEqual(executeResult.Status, OperationStatus.Succeeded);
			Assert.AreEqual(revertResult.Status, OperationStatus.Succeeded);

			fileSystemManager.AssertWasNotCalled(f => f.CopyFile(sourcePath, expectedPath, true));
			// Revert must not delete anything when Execute copied nothing.
			fileSystemManager.AssertWasNotCalled(f => f.DeleteFile(expectedPath));
		}

		[Test]
		public void Test_Revert_Handles_Unexpected_Exception()
		{
			// Arrange
			configuration.UpgradeFromFiveSeven = true;

			var expectedPath = ConfigFileHelper.CreateFullConfigPath(configuration.InstallPath);

			// Only DeleteFile is set to throw; the CopyFile call during Execute goes to the mock
			// without effect, so Execute succeeds.
			fileSystemManager
				.Expect(f => f.DeleteFile(expectedPath))
				.Throw(new Exception());

			// Act
			var executeResult = sut.Execute();
			var revertResult = sut.Revert();

			// Assert
			Assert.AreEqual(executeResult.Status, OperationStatus.Succeeded);
			Assert.AreEqual(revertResult.Status, OperationStatus.Failed);
			Assert.IsFalse(string.IsNullOrEmpty(revertResult.Error));

			fileSystemManager.AssertWasCalled(f => f.CopyFile(sourcePath, expectedPath, true));
			fileSystemManager.AssertWasCalled(f => f.DeleteFile(expectedPath));
		}

		[Test]
		public void Test_Revert()
		{
			// Arrange
			configuration.UpgradeFromFiveSeven = true;

			var expectedPath = ConfigFileHelper.CreateFullConfigPath(configuration.InstallPath);

			ProgressHelper helper = new ProgressHelper();
			sut.ProgressChanged += helper.ProgressHelper_ProgressUpdated;

			// Act
			var executeResult = sut.Execute();
			var revertResult = sut.Revert();

			// Assert
			Assert.AreEqual(executeResult.Status, OperationStatus.Succeeded);
			Assert.AreEqual(revertResult.Status, OperationStatus.Succeeded);

			fileSystemManager.AssertWasCalled(f => f.CopyFile(sourcePath, expectedPath, true));
			fileSystemManager.AssertWasCalled(f => f.DeleteFile(expectedPath));
			// Execute and Revert together must raise at least two progress events.
			Assert.IsTrue(helper.EventCalls.Count >= 2);
		}
	}
}
