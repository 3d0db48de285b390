/*
 * Unit tests for the component that deletes the update's backup directory, named by the
 * configuration's BackUpPath, through a mocked IFileSystemManager. SetUp builds the component and
 * loads the configuration, so each test only sets expectations and then calls Execute or Revert.
 */
using GalraNo.Interfaces.Installation.Contracts.Configuration;
using GalraNo.Interfaces.Installation.Contracts.Core;
using GalraNo.Interfaces.Installation.Contracts.FileSystem;
using GalraNo.Interfaces.Installation.Process.Update;
using GalraNo.Hie.Configuration;
using NUnit.Framework;
using Rhino.Mocks;
using System;

namespace GalraNo.Interfaces.UnitTests.Interfaces.Installation.Process.Update
{
    [TestFixture]
    public class TestUpdateRemoveBackUpComponent
    {
        private UpdateRemoveBackUpComponent sut;
        /// <summary>
        /// The configuration hands this path to the component, and the expectation and
        /// AssertWasCalled below use the same string, so they must stay in step.
        /// </summary>
        private string backUpPath = @"x:\u\R";
        private IFileSystemManager fileSystemManager;
        private RosettaInstallConfiguration configuration;

        [SetUp]
        public void SetUp()
        {
            fileSystemManager = MockRepository.GenerateMock<IFileSystemManager>();
            configuration = new RosettaInstallConfiguration();
            configuration.BackUpPath = backUpPath;
            sut = new UpdateRemoveBackUpComponent(fileSystemManager);
            sut.LoadConfiguration(configuration);
        }

        [Test]
        [ExpectedException(typeof(ArgumentNullException))]
        public void Test_Null_File_System_Manager_Throws_Exception()
        {
            // Built directly instead of using SetUp's instance, because only the constructor's
            // null check is under test.
            sut = new UpdateRemoveBackUpComponent(null);
        }

        [Test]
        public void Test_Execute_Handles_Exception_And_Returns_Failure()
        {
            //Given
            fileSystemManager.Expect(f => f.DeleteDirectory(backUpPath)).Throw(new Exception("Problem."));

            //When
            OperationResult result = sut.Execute();

            //Then
            Assert.AreEqual(result.Status, OperationStatus.Failed);
            Assert.IsFalse(string.IsNullOrEmpty(result.Error));
        }

        [Test]
        public void Test_Execute()
        {
            //Given
            ProgressHelper helper = new ProgressHelper();

            //When
            sut.ProgressChanged += helper.ProgressHelper_ProgressUpdated;
            // No expectation is set, so the mock's DeleteDirectory does nothing and Execute runs
            // to completion.
            OperationResult result = sut.Execute();

            //Then
            Assert.AreEqual(result.Status, OperationStatus.Successful);
            fileSystemManager.AssertWasCalled(f => f.DeleteDirectory(backUpPath));
            // Only at least one progress event is required, not an exact count.
            Assert.IsTrue(helper.EventCalls.Count > 0);
        }

        [Test]
        public void Test_Revert()
        {
            // Revert reports Successful even though Execute was never called in this test.
            OperationResult result = sut.Revert();
            Assert.AreEqual(result.Status, OperationStatus.Successful);
        }
    }
}
