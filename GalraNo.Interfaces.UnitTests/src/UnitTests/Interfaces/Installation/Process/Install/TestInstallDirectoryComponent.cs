/*
 * Unit tests for InstallDirectoryComponent, which creates the configured InstallPath during
 * Execute and may remove it during Revert. Each test sets up the mocked IFileSystemManager, builds
 * the component, loads the configuration and then calls Execute, sometimes followed by Revert. The
 * tests fix that the directory is created only when DirectoryExists reports it missing. Revert
 * deletes it only when Execute created it and it still exists at revert time. Exceptions from the
 * file system come back as Failed results that carry the message, and ProgressHelper counts one
 * progress event for each create or delete step.
 */
using System;
using System.Linq;
using GalraNo.Interfaces.Installation.Contracts.Configuration;
using GalraNo.Interfaces.Installation.Contracts.Core;
using GalraNo.Interfaces.Installation.Contracts.FileSystem;
using GalraNo.Interfaces.Installation.Process.Install;

using NUnit.Framework;

using Rhino.Mocks;

namespace GalraNo.Interfaces.UnitTests.Interfaces.Installation.Process.Install
{
    [TestFixture]
    public class TestInstallDirectoryComponent
    {
        private InstallDirectoryComponent sut;

        private IFileSystemManager fileSystemManager;

        /// <summary>
        /// One configuration object is kept for the whole fixture, and SetUp sets its InstallPath
        /// again before each test.
        /// </summary>
        private RosettaInstallConfiguration config = new RosettaInstallConfiguration();

        private string directory = @"x:\y\z";

        [SetUp]
        public void SetUp()
        {
            // A new mock is made for each test, so expectations and call records from earlier
            // tests are not seen here.
            fileSystemManager = MockRepository.GenerateMock<IFileSystemManager>();
            config.InstallPath = directory;
        }

        [Test]
        [ExpectedException(typeof(ArgumentNullException))]
        public void Test_Null_File_Manager_Throws_Exception()
        {
            // The exception has to come from the constructor, since no configuration is loaded and
            // Execute is never called.
            sut = new InstallDirectoryComponent(null);
        }

        [Test]
        public void Test_Execute_Succeeds_When_Directory_Exists()
        {
            fileSystemManager.Expect(f => f.DirectoryExists(directory)).Return(true);

            sut = new InstallDirectoryComponent(fileSystemManager);
            sut.LoadConfiguration(config);

            OperationResult result = sut.Execute();

            Assert.AreEqual(result.Status, OperationStatus.Succeeded);
            fileSystemManager.AssertWasCalled(f => f.DirectoryExists(directory));
            fileSystemManager.AssertWasNotCalled(f => f.CreateDirectory(directory));
        }

        /// <summary>
        /// When the directory was already there, Execute creates nothing, so Revert has nothing of
        /// its own to remove and must leave the directory in place.
        /// </summary>
        [Test]
        public void Test_Revert_When_Directory_Already_Existed()
        {
            fileSystemManager.Expect(f => f.DirectoryExists(directory)).Return(true);

            sut = new InstallDirectoryComponent(fileSystemManager);
            sut.LoadConfiguration(config);

            OperationResult result = sut.Execute();

            result = sut.Revert();
            Assert.AreEqual(result.Status, OperationStatus.Succeeded);

            fileSystemManager.AssertWasCalled(f => f.DirectoryExists(directory));
            fileSystemManager.AssertWasNotCalled(f => f.CreateDirectory(directory));
            fileSystemManager.AssertWasNotCalled(f => f.DeleteDirectory(directory));
        }

        [Test]
        public void Test_Revert_When_Directory_Was_Not_Created()
        {
            // Repeat.Any makes every DirectoryExists call return false. Execute therefore calls
            // CreateDirectory, which does nothing on the mock, and at revert time the directory
            // still looks absent, so no delete is expected.
            fileSystemManager.Expect(f => f.DirectoryExists(directory)).Return(false).Repeat.Any();

            sut = new InstallDirectoryComponent(fileSystemManager);
            sut.LoadConfiguration(config);

            OperationResult result = sut.Execute();

            result = sut.Revert();
            Assert.AreEqual(result.Status, OperationStatus.Succeeded);

            fileSystemManager.AssertWasCalled(f => f.DirectoryExists(directory));
            fileSystemManager.AssertWasCalled(f => f.CreateDirectory(directory));
            fileSystemManager.AssertWasNotCalled(f => f.DeleteDirectory(directory));
        }

        [Test]
        public void Test_Execute_Handles_Unexpected_Exception()
        {
            string message = "Poopie!";
            fileSystemManager.Expect(f => f.DirectoryExists(directory)).Return(false);
            // CreateDirectory throws, and the test expects Execute to catch it and put the message
            // into the Failed result's Error text.
            fileSystemManager.Expect(f => f.CreateDirectory(directory)).Throw(new Exception(message));

            sut = new InstallDirectoryComponent(fileSystemManager);
            sut.LoadConfiguration(config);

            OperationResult result = sut.Execute();

            Assert.AreEqual(result.Status, OperationStatus.Failed);
            Assert.IsTrue(result.Error.Contains(message));
            fileSystemManager.AssertWasCalled(f => f.DirectoryExists(directory));
            fileSystemManager.AssertWasCalled(f => f.CreateDirectory(directory));
        }

        [Test]
        public void Test_Execute()
        {
            fileSystemManager.Expect(f => f.DirectoryExists(directory)).Return(false);

            ProgressHelper progressHelper = new ProgressHelper();

            sut = new InstallDirectoryComponent(fileSystemManager);
            sut.LoadConfiguration(config);
            sut.ProgressChanged += progressHelper.ProgressHelper_ProgressUpdated;

            OperationResult result = sut.Execute();

            Assert.AreEqual(result.Status, OperationStatus.Succeeded);
            // Creating the directory gives exactly one progress event.
            Assert.AreEqual(progressHelper.EventCalls.Count, 1);

            fileSystemManager.AssertWasCalled(f => f.DirectoryExists(directory));
            fileSystemManager.AssertWasCalled(f => f.CreateDirectory(directory));
        }

        [Test]
        public void Test_Revert()
        {
            // The two Repeat.Once expectations answer in order. The first call, made by Execute,
            // sees the directory missing, so Execute creates it. The second call, made by Revert,
            // sees it present, so Revert deletes it.
            fileSystemManager.Expect(f => f.DirectoryExists(directory)).Return(false).Repeat.Once();
            fileSystemManager.Expect(f => f.DirectoryExists(directory)).Return(true).Repeat.Once();

            ProgressHelper progressHelper = new ProgressHelper();

            sut = new InstallDirectoryComponent(fileSystemManager);
            sut.LoadConfiguration(config);
            sut.ProgressChanged += progressHelper.ProgressHelper_ProgressUpdated;

            OperationResult result = sut.Execute();

            result = sut.Revert();

            Assert.AreEqual(result.Status, OperationStatus.Succeeded);
            // Two events are counted, one for the create in Execute and one for the delete in
            // Revert.
            Assert.AreEqual(progressHelper.EventCalls.Count, 2);

            fileSystemManager.AssertWasCalled(f => f.DirectoryExists(directory));
            fileSystemManager.AssertWasCalled(f => f.CreateDirectory(directory));
            fileSystemManager.AssertWasCalled(f => f.DeleteDirectory(directory));
        }

        [Test]
        public void Test_Revert_Handles_Exception()
        {
            string error = "Another Door?";
            fileSystemManager.Expect(f => f.DirectoryExists(directory)).Return(false).Repeat.Once();
            fileSystemManager.Expect(f => f.DirectoryExists(directory)).Return(true).Repeat.Once();
            // Execute creates the directory as in Test_Revert, then the delete in Revert throws,
            // so the failure path being tested is the one in Revert and not the one in Execute.
            fileSystemManager.Expect(f => f.DeleteDirectory(directory)).Throw(new Exception(error));

            sut = new InstallDirectoryComponent(fileSystemManager);
            sut.LoadConfiguration(config);

            OperationResult result = sut.Execute();
            result = sut.Revert();

            // Revert is expected to catch the delete error and return Failed with the message,
            // just as Execute does with its own errors.
            Assert.AreEqual(result.Status, OperationStatus.Failed);
            Assert.IsTrue(result.Error.Contains(error));

            fileSystemManager.AssertWasCalled(f => f.DirectoryExists(directory));
            fileSystemManager.AssertWasCalled(f => f.CreateDirectory(directory));
            fileSystemManager.AssertWasCalled(f => f.DeleteDirectory(directory));
        }
    }
}
