/*
 * Checks that BackUpConfigComponent, once given a configuration, copies the config file from the
 * install path to the backup path on Execute and back again on Revert, with overwrite set to true
 * each time. A failing copy must come back as a Failed result with an error message, not as an
 * exception. Every run must raise at least one progress event. SetUp builds a fresh mock,
 * configuration and component for each test, and calls LoadConfiguration before any test calls
 * Execute or Revert.
 */
using System;
using GalraNo.Interfaces.Installation.Contracts.Configuration;
using GalraNo.Interfaces.Installation.Contracts.Core;
using GalraNo.Interfaces.Installation.Contracts.FileSystem;
using GalraNo.Interfaces.Installation.Helpers;
using GalraNo.Interfaces.Installation.Process.Update;
using NUnit.Framework;
using Rhino.Mocks;

namespace GalraNo.Interfaces.UnitTests.Interfaces.Installation.Process.Update
{
	[TestFixture]
	public class TestBackUpConfigComponent
	{
		private IFileSystemManager fileSystemManager;
		private BackUpConfigComponent sut;
		private RosettaInstallConfiguration config;
		private string installPath;
		private string expectedConfigPath;
		private string backUpPath;
		private string expectedBackUpPath;
		private ProgressHelper progressHelper;

		[SetUp]
		public void SetUp()
		{
			progressHelper = new ProgressHelper();
			fileSystemManager = MockRepository.GenerateMock<IFileSystemManager>();
			config = new RosettaInstallConfiguration();
			installPath = "d:\\o\\";
			config.InstallPath = installPath;
			// The expected paths come from ConfigFileHelper.CreateFullConfigPath, so the
			// assertions follow whatever that helper adds instead of hard-coding a file name.
			expectedConfigPath = ConfigFileHelper.CreateFullConfigPath(installPath);
			backUpPath = "r:\\v\\";
			config.BackUpPath = backUpPath;
			expectedBackUpPath = ConfigFileHelper.CreateFullConfigPath(backUpPath);

			sut = new BackUpConfigComponent(fileSystemManager);
			sut.LoadConfiguration(config);
			// The tests only check that some progress event was recorded, not how many or with
			// what values.
			sut.ProgressChanged += (progressHelper.ProgressHelper_ProgressUpdated);
		}

		[Test]
		[ExpectedException(typeof(ArgumentNullException))]
		public void Test_Null_File_System_Manager_Throws_Exception()
		{
			sut = new BackUpConfigComponent(null);
		}

		[Test]
		public void Test_Execute_Handles_Unexpected_Exception()
		{
			// Makes the mock's copy throw a plain Exception so the test can check that Execute
			// catches it.
			fileSystemManager.Expect(f => f.CopyFile(expectedConfigPath, expectedBackUpPath, true))
				.Throw(new Exception());

			var result = sut.Execute();

			Assert.AreEqual(result.Status, OperationStatus.Failed);
			Assert.IsFalse(string.IsNullOrEmpty(result.Error));
			fileSystemManager.AssertWasCalled(f => f.CopyFile(expectedConfigPath, expectedBackUpPath, true));
			Assert.IsTrue(progressHelper.EventCalls.Count > 0);
		}

		[Test]
		public void Test_Execute()
		{
			// No expectation is set, so the dynamic mock's CopyFile just returns and the copy
			// counts as a success.
			var result = sut.Execute();

			Assert.AreEqual(result.Status, OperationStatus.Success);
			fileSystemManager.AssertWasCalled(f => f.CopyFile(expectedConfigPath, expectedBackUpPath, true));
			Assert.IsTrue(progressHelper.EventCalls.Count > 0);
		}

		[Test]
		public void Test_Revert_Handles_Unexpected_Exception()
		{
			// Revert copies the other way, from backup path to install path, still with overwrite
			// true.
			fileSystemManager.Expect(f => f.CopyFile(expectedBackUpPath, expectedConfigPath, true))
				.Throw(new Exception());

			var result = sut.Revert();

			Assert.AreEqual(result.Status, OperationStatus.Failed);
			Assert.IsFalse(string.IsNullOrEmpty(result.Error));
			fileSystemManager.AssertWasCalled(f => f.CopyFile(expectedBackUpPath, expectedConfigPath, true));
			Assert.IsTrue(progressHelper.EventCalls.Count > 0);
		}

		[Test]
		public void Test_Revert()
		{
			var result = sut.Revert();

			Assert.AreEqual(result.Status, OperationStatus.Success);
			fileSystemManager.AssertWasCalled(f => f.CopyFile(expectedBackUpPath, expectedConfigPath, true));
			Assert.IsTrue(progressHelper.EventCalls.Count > 0);
		}
	}
}
