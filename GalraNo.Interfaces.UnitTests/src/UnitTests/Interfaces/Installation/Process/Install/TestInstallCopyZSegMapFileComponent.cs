/*
 * Unit tests for InstallCopyZSegMapFileComponent, which is given a mocked IFileSystemManager and a
 * configuration. The tests fix how Execute reacts to the UpgradeFromFiveSeven flag and to whether
 * the source file exists, and how it reports a copy failure. They also check that Revert does
 * nothing. ZSegMapFileHelper.CreateFullPath builds the expected source path from the mocked parent
 * directory and the destination path from InstallPath. ProgressHelper counts the progress events
 * raised, so each test can assert how many progress steps Execute or Revert reported.
 */
using System;

using GalraNo.Interfaces.Installation.Contracts.Configuration;
using GalraNo.Interfaces.Installation.Contracts.Core;
using GalraNo.Interfaces.Installation.Contracts.FileSystem;
using GalraNo.Interfaces.Installation.Helpers;
using GalraNo.Interfaces.Installation.Process.Install;

using NUnit.Framework;

using Rhino.Mocks;

namespace GalraNo.Interfaces.UnitTests.Interfaces.Installation.Process.Install
{
    [TestFixture]
    public class TestInstallCopyZSegMapFileComponent
    {
        private InstallCopyZSegMapFileComponent sut;
        private IFileSystemManager fileSystemManager;

        private RosettaInstallConfiguration configuration;

        private ProgressHelper progressHelper;

        /// <summary>
        /// The value the mocked GetParentDirectory returns for fiveSevenLocation, so the tests can
        /// work out the expected source path without touching a real disk.
        /// </summary>
        private readonly string fiveSevenParentDirectory = @"x:\u";

        private readonly string fiveSevenLocation = @"x:\u\RosettaMgr.Exe.Config";

        private readonly string installLocation = @"v:\r\folder";

        /// <summary>
        /// NUnit runs this before every test, so each test gets a fresh mock, configuration and
        /// progress counter, and no expectations or event counts carry over between tests.
        /// </summary>
        [SetUp]
        public void SetUp()
        {
            progressHelper = new ProgressHelper();
            configuration = new RosettaInstallConfiguration
            {
                FiveSevenConfigFilePath = fiveSevenLocation,
                InstallPath = installLocation
            };

            fileSystemManager = MockRepository.GenerateMock<IFileSystemManager>();
            sut = new InstallCopyZSegMapFileComponent(fileSystemManager);
            sut.LoadConfiguration(configuration);
            // The progress subscription is made before any Execute call, so EventCalls.Count
            // records every event the component raises during a test.
            sut.ProgressChanged += progressHelper.ProgressHelper_ProgressUpdated;
        }

        [Test]
        [ExpectedException(typeof(ArgumentNullException))]
        public void Test_Null_File_System_Manager_Throws_Exception()
        {
            // The exception has to come from the constructor itself, because LoadConfiguration and
            // Execute are never reached here.
            sut = new InstallCopyZSegMapFileComponent(null);
        }

        [Test]
        public void Test_Execute_Returns_When_Not_Upgrading_From_Five_Seven()
        {
            configuration.UpgradeFromFiveSeven = false;

            OperationResult result = sut.Execute();

            Assert.AreEqual(OperationStatus.Succeeded, result.Status);
            // With the flag off, no file-system call is set up, and the test expects the component
            // to finish without copying or reporting progress.
            fileSystemManager.AssertWasNotCalled(f => f.CopyFile(Arg<string>.Is.Anything, Arg<string>.Is.Anything, Arg<bool>.Is.Anything));
            Assert.AreEqual(progressHelper.EventCalls.Count, 0);
        }

        [Test]
        public void Test_Execute_Handles_Unexpected_Exception()
        {
            var expectedSourcePath = ZSegMapFileHelper.CreateFullPath(fiveSevenParentDirectory);

            configuration.UpgradeFromFiveSeven = true;

            fileSystemManager.Expect(f => f.GetParentDirectory(configuration.FiveSevenConfigFilePath)).Return(fiveSevenParentDirectory);
            fileSystemManager.Expect(f => f.FileExists(expectedSourcePath)).Return(true);

            // Any CopyFile call throws, so this test checks that Execute catches the exception and
            // returns a Failed result whose Error text includes the thrown message, rather than
            // letting the exception escape.
            fileSystemManager.Expect(f => f.CopyFile(Arg<string>.Is.Anything, Arg<string>.Is.Anything, Arg<bool>.Is.Anything)).Throw(new Exception("Fred"));

            OperationResult result = sut.Execute();

            Assert.AreEqual(OperationStatus.Failed, result.Status);
            Assert.IsTrue(result.Error.Contains("Fred"));

            fileSystemManager.AssertWasCalled(f => f.CopyFile(Arg<string>.Is.Anything, Arg<string>.Is.Anything, Arg<bool>.Is.Anything));
            // One progress event is still expected, because progress is reported before the
            // failing copy.
            Assert.AreEqual(progressHelper.EventCalls.Count, 1);
        }

        [Test]
        public void Test_Execute()
        {
            var expectedSourcePath = ZSegMapFileHelper.CreateFullPath(fiveSevenParentDirectory);
            var expectedDestinationPath = ZSegMapFileHelper.CreateFullPath(installLocation);

            configuration.UpgradeFromFiveSeven = true;

            // Only the lookups are set up; on this dynamic mock the CopyFile call does nothing,
            // and the assertion below checks that it received the two built paths with overwrite
            // set to true.
            fileSystemManager.Expect(f => f.FileExists(expectedSourcePath)).Return(true);
            fileSystemManager.Expect(f => f.GetParentDirectory(configuration.FiveSevenConfigFilePath)).Return(fiveSevenParentDirectory);

            OperationResult result = sut.Execute();

            Assert.AreEqual(OperationStatus.Succeeded, result.Status);
            fileSystemManager.AssertWasCalled(f => f.CopyFile(expectedSourcePath, expectedDestinationPath, true));
            Assert.AreEqual(progressHelper.EventCalls.Count, 1);
        }

        [Test]
        public void Test_Execute_Returns_Success_When_Source_Path_Does_Not_Exist()
        {
            var expectedSourcePath = ZSegMapFileHelper.CreateFullPath(fiveSevenParentDirectory);
            var expectedDestinationPath = ZSegMapFileHelper.CreateFullPath(installLocation);

            configuration.UpgradeFromFiveSeven = true;

            fileSystemManager.Expect(f => f.FileExists(expectedSourcePath)).Return(false);
            fileSystemManager.Expect(f => f.GetParentDirectory(configuration.FiveSevenConfigFilePath)).Return(fiveSevenParentDirectory);

            OperationResult result = sut.Execute();

            Assert.AreEqual(result.Status, OperationStatus.Succeeded);
            // If the source file is missing, the test expects Succeeded with no copy and no
            // progress, so it is not treated as an error.
            fileSystemManager.AssertWasNotCalled(f => f.CopyFile(expectedSourcePath, expectedDestinationPath, true));
            Assert.AreEqual(progressHelper.EventCalls.Count, 0);
        }

        /// <summary>
        /// Revert is called without a prior Execute and is expected to succeed quietly, with no
        /// progress events.
        /// </summary>
        [Test]
        public void Test_Revert()
        {
            OperationResult result = sut.Revert();
            Assert.AreEqual(OperationStatus.Succeeded, result.Status);
            Assert.AreEqual(progressHelper.EventCalls.Count, 0);
        }
    }
}
