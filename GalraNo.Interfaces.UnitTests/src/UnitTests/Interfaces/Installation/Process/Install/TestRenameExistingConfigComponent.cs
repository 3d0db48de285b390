/*
 * Unit tests for RenameExistingConfigComponent. When RosettaMgr.Exe.Config exists under the
 * install path, Execute is expected to copy it, with overwrite on, to a name from
 * IBackUpNameProvider in the same folder. When the file is absent, Execute is expected to do
 * nothing and succeed. An exception is expected to become an Error result that carries the
 * exception's message. Every Execute path must raise exactly one progress event, and Revert must
 * succeed with no prior setup.
 */
using System;
using System.Linq;
using GalraNo.Interfaces.Installation.Process.Install;
using NUnit.Framework;
using Rhino.Mocks;
using GalraNo.Interfaces.Installation.Contracts.FileSystem;
using GalraNo.Interfaces.Installation.Contracts.Core;
using GalraNo.Interfaces.Installation.Contracts.Configuration;
using System.IO;

namespace GalraNo.Interfaces.UnitTests.Interfaces.Installation.Process.Install
{
    [TestFixture]
    public class TestRenameExistingConfigComponent
    {
        private RenameExistingConfigComponent sut;
        private IFileSystemManager fileManager;
        private IBackUpNameProvider nameProvider;
        private RosettaInstallConfiguration config;
        /// <summary>
        /// Subscribed in SetUp, so each test counts only the events raised by its own call.
        /// </summary>
        private ProgressHelper progressHelper;
        /// <summary>
        /// Because of the trailing backslash, Path.Combine yields f:\r\RosettaMgr.Exe.Config.
        /// </summary>
        private string installPath = @"f:\r\";

        [SetUp]
        public void SetUp()
        {
            fileManager = MockRepository.GenerateMock<IFileSystemManager>();
            nameProvider = MockRepository.GenerateMock<IBackUpNameProvider>();
            progressHelper = new ProgressHelper();

            sut = new RenameExistingConfigComponent(fileManager, nameProvider);
            config = new RosettaInstallConfiguration();
            config.InstallPath = installPath;
            // Execute reads InstallPath from this configuration, so it must be loaded first.
            sut.LoadConfiguration(config);
            sut.ProgressChanged += progressHelper.ProgressHelper_ProgressUpdated;
        }

        [Test]
        [ExpectedException(typeof(ArgumentNullException))]
        public void Test_Null_File_System_Manager_Throws_Exception()
        {
            // The constructor is expected to throw before the assignment completes.
            sut = new RenameExistingConfigComponent(null, nameProvider);
        }

        [Test]
        [ExpectedException(typeof(ArgumentNullException))]
        public void Test_Null_Back_Up_Namer_Throws_Exception()
        {
            sut = new RenameExistingConfigComponent(fileManager, null);
        }

        [Test]
        public void Test_Execute_Exits_When_Config_File_DNE()
        {
            // The path is built the same way the component must build it, so the FileExists
            // expectation matches the argument exactly.
            string expectedConfigPath = Path.Combine(config.InstallPath, "RosettaMgr.Exe.Config");
            fileManager.Expect(f => f.FileExists(expectedConfigPath)).Return(false);

            OperationResult result = sut.Execute();

            Assert.AreEqual(result.Status, OperationStatus.Successful);
            // Arg.Is.Anything means no copy of any kind may happen when the file is missing.
            fileManager.AssertWasNotCalled(f => f.CopyFile(Arg<string>.Is.Anything, Arg<string>.Is.Anything, Arg<bool>.Is.Anything));
            Assert.AreEqual(progressHelper.EventCalls.Count, 1);
        }

        [Test]
        public void Test_Execute_Handles_Unexpected_Exception()
        {
            string expectedConfigPath = Path.Combine(config.InstallPath, "RosettaMgr.Exe.Config");
            // The marker text is checked further down, to prove the Error result carries the
            // original exception message.
            fileManager.Expect(f => f.FileExists(expectedConfigPath)).Throw(new Exception("Phillies"));

            OperationResult result = sut.Execute();

            Assert.AreEqual(result.Status, OperationStatus.Error);
            Assert.IsTrue(result.Error.Contains("Phillies"));
            // A failure still produces exactly one progress event.
            Assert.AreEqual(progressHelper.EventCalls.Count, 1);
        }

        [Test]
        public void Test_Execute()
        {
            string configFileName = "RosettaMgr.Exe.Config";
            string expectedConfigPath = Path.Combine(config.InstallPath, configFileName);
            fileManager.Expect(f => f.FileExists(expectedConfigPath)).Return(true);
            // The provider receives the bare file name, not the full path. Its result is combined
            // with InstallPath, so the backup lands in the same folder as the original.
            nameProvider.Expect(n => n.GetBackUpName(configFileName)).Return("Eagles");
            string expectedNewPath = Path.Combine(config.InstallPath, "Eagles");

            OperationResult result = sut.Execute();

            Assert.AreEqual(result.Status, OperationStatus.Successful);
            // The third argument is true, so an existing backup is overwritten. Because this is a
            // copy, the original config file stays where it is.
            fileManager.AssertWasCalled(f => f.CopyFile(expectedConfigPath, expectedNewPath, true));
            Assert.AreEqual(progressHelper.EventCalls.Count, 1);
        }

        [Test]
        public void Test_Revert()
        {
            // Revert runs without any Execute or mock setup and is still expected to report
            // success.
            OperationResult result = sut.Revert();

            Assert.AreEqual(result.Status, OperationStatus.Successful);
        }
    }
}
