/*
 * Unit tests for FileListDeleter. The deleter is given a file system manager, a file list provider
 * and a directory, and on Delete it removes each listed file found under that directory and
 * returns a FileListActionResult. SetUp builds fresh Rhino Mocks for the two dependencies. Each
 * test records the calls it expects on them, builds the deleter and then checks the result status,
 * the error text, which DeleteFile calls were made and the progress events raised. Expected paths
 * are built with Path.Combine(directory, name), so the mocks only match when the deleter combines
 * paths the same way.
 */
using System;
using System.Collections.Generic;
using System.IO;
using GalraNo.Interfaces.Installation.Contracts.Core;
using GalraNo.Interfaces.Installation.Contracts.FileSystem;
using GalraNo.Interfaces.Installation.FileSystem;
using NUnit.Framework;
using Rhino.Mocks;

namespace GalraNo.Interfaces.UnitTests.Interfaces.Installation.FileSystem
{
    [TestFixture]
    public class TestFileListDeleter
    {
        #region Setup/TearDown
        /// <summary>
        /// Assigned inside each test after its mocks are configured, so no deleter state carries
        /// from one test to the next.
        /// </summary>
        private FileListDeleter sut;
        private IFileSystemManager fileSystemManager;
        private IFileListProvider fileListProvider;
        /// <summary>
        /// Five names, so each file is worth a fifth of the progress checked in
        /// Test_Delete_Updates_Progress; no real files are touched, only the combined names matter.
        /// </summary>
        private List<string> fileList = new List<string>
                                            {
                                                "File1",
                                                "File2",
                                                "File3",
                                                "File4",
                                                "File5"
                                            };
        /// <summary>
        /// Relative name passed as the deleter's directory and used as the prefix of every path the
        /// mocks expect.
        /// </summary>
        private string directory = "Directory";


        [SetUp]
        public void SetUp()
        {
            // New mocks for each test keep one test's expectations and recorded calls out of the
            // next; calls with no expectation return defaults, such as false for a bool.
            fileSystemManager = MockRepository.GenerateMock<IFileSystemManager>();
            fileListProvider = MockRepository.GenerateMock<IFileListProvider>();
        }

        #endregion

        #region Constructor test

        /// <summary>
        /// Test that null file system manager throws exception
        /// </summary>
        [Test]
        [ExpectedException(typeof(ArgumentNullException))]
        public void Test_Null_File_System_Manager_Throws_Exception()
        {
            //Arrange
            //Act
            sut = new FileListDeleter(null, fileListProvider, directory);
        }

        /// <summary>
        /// Test that null file list provider throws exception
        /// </summary>
        [Test]
        [ExpectedException(typeof(ArgumentNullException))]
        public void Test_Null_File_List_Provider_Throws_Exception()
        {
            //Arrange
            //Act
            sut = new FileListDeleter(fileSystemManager, null, directory);
        }

        /// <summary>
        /// Test that null directory throws exception
        /// </summary>
        [Test]
        [ExpectedException(typeof(ArgumentNullException))]
        public void Test_Null_Directory_Throws_Exception()
        {
            //Arrange
            //Act
            sut = new FileListDeleter(fileSystemManager, fileListProvider, null);
        }
        #endregion

        #region Delete
        /// <summary>
        /// Test that there's an error if we try to find files in a non existent directory
        /// </summary>
        [Test]
        public void Test_Non_Existent_Directory_Returns_Error()
        {
            //Arrange
            fileSystemManager.Expect(f => f.DirectoryExists(directory)).Return(false);
            // The file list is offered but never verified, so the test passes whether or not the
            // deleter reads the list before it checks the directory.
            fileListProvider.Expect(f => f.GetFileList()).Return(fileList);
            sut = new FileListDeleter(fileSystemManager, fileListProvider, directory);
            //Act
            FileListActionResult result = sut.Delete();
            //Assert
            Assert.AreEqual(result.Status, OperationStatus.Failed);
            // Lowercasing makes the match case-insensitive; the message only needs to mention the
            // directory somewhere.
            Assert.IsTrue(result.Error.ToLower().Contains("directory"));
        }

        /// <summary>
        /// Test that we get an error if we get an unexpected exception.
        /// </summary>
        [Test]
        public void Test_Unexpected_Exception_Returns_Error()
        {
            //Arrange
            fileSystemManager.Expect(f => f.DirectoryExists(directory)).Throw(new Exception());
            fileListProvider.Expect(f => f.GetFileList()).Return(fileList);
            // DirectoryExists throws at the very start of Delete, and the test expects that
            // exception to come back as a Failed result rather than escape the call.
            sut = new FileListDeleter(fileSystemManager, fileListProvider, directory);
            //Act
            FileListActionResult result = sut.Delete();
            //Assert
            Assert.AreEqual(result.Status, OperationStatus.Failed);
            // Only checks that some error text is present, not its wording.
            Assert.AreNotEqual(result.Error, string.Empty);
        } 
        #endregion
        #region Deleting Files

        /// <summary>
        /// Test Deleting directory.
        /// </summary>
        [Test]
        public void Test_Delete()
        {
            //Arrange
            fileSystemManager.Expect(f => f.DirectoryExists(directory)).Return(true);
            fileListProvider.Expect(f => f.GetFileList()).Return(fileList);
            // File2 is reported missing while the others exist, so the expected outcome is four
            // DeleteFile calls and a Complete status: a missing file is skipped, not counted as an
            // error.
            fileSystemManager.Expect(f => f.FileExists(Path.Combine(directory, fileList[0]))).Return(true);
            fileSystemManager.Expect(f => f.FileExists(Path.Combine(directory, fileList[1]))).Return(false);
            fileSystemManager.Expect(f => f.FileExists(Path.Combine(directory, fileList[2]))).Return(true);
            fileSystemManager.Expect(f => f.FileExists(Path.Combine(directory, fileList[3]))).Return(true);
            fileSystemManager.Expect(f => f.FileExists(Path.Combine(directory, fileList[4]))).Return(true);
            
            sut = new FileListDeleter(fileSystemManager, fileListProvider, directory);

            //Act
            FileListActionResult result = sut.Delete() as FileListActionResult;
            //Assert
            Assert.AreEqual(result.Status, OperationStatus.Complete);
            // AssertWasCalled inspects the calls the mock recorded after Delete returns, so the
            // order of the deletes is not checked.
            fileSystemManager.AssertWasCalled(f => f.DeleteFile(Path.Combine(directory, fileList[0])));
            fileSystemManager.AssertWasNotCalled(f => f.DeleteFile(Path.Combine(directory, fileList[1])));
            fileSystemManager.AssertWasCalled(f => f.DeleteFile(Path.Combine(directory, fileList[2])));
            fileSystemManager.AssertWasCalled(f => f.DeleteFile(Path.Combine(directory, fileList[3])));
            fileSystemManager.AssertWasCalled(f => f.DeleteFile(Path.Combine(directory, fileList[4])));
        }

        /// <summary>
        /// Test that Delete continues after errors but notes them
        /// </summary>
        [Test]
        public void Test_Delete_Continues_After_Errors()
        {
            //Arrange
            fileSystemManager.Expect(f => f.DirectoryExists(directory)).Return(true);
            fileListProvider.Expect(f => f.GetFileList()).Return(fileList);
            // Every file exists here, so DeleteFile is reached for all five and the two throwing
            // calls fall in the middle of the list.
            fileSystemManager.Expect(f => f.FileExists(Path.Combine(directory, fileList[0]))).Return(true);
            fileSystemManager.Expect(f => f.FileExists(Path.Combine(directory, fileList[1]))).Return(true);
            fileSystemManager.Expect(f => f.FileExists(Path.Combine(directory, fileList[2]))).Return(true);
            fileSystemManager.Expect(f => f.FileExists(Path.Combine(directory, fileList[3]))).Return(true);
            fileSystemManager.Expect(f => f.FileExists(Path.Combine(directory, fileList[4]))).Return(true);
            // Distinct messages let the assertions below confirm that the text of each failure is
            // kept in the combined error, not just the first or the last.
            fileSystemManager.Expect(f => f.DeleteFile(Path.Combine(directory, fileList[1]))).Throw(new Exception("All Your Base"));
            fileSystemManager.Expect(f => f.DeleteFile(Path.Combine(directory, fileList[2]))).Throw(new Exception("Are Belong To Us"));
            sut = new FileListDeleter(fileSystemManager, fileListProvider, directory);
            //Act
            FileListActionResult result = sut.Delete();
            //Assert
            Assert.AreEqual(result.Status, OperationStatus.Failed);
            // Status is Failed because at least one delete threw. The calls asserted below show
            // that File4 and File5, which come after the failures, were still deleted.
            Assert.IsTrue(result.Error.Contains("All Your Base"));
            Assert.IsTrue(result.Error.Contains("Are Belong To Us"));
            fileSystemManager.AssertWasCalled(f => f.DeleteFile(Path.Combine(directory, fileList[0])));
            fileSystemManager.AssertWasCalled(f => f.DeleteFile(Path.Combine(directory, fileList[1])));
            fileSystemManager.AssertWasCalled(f => f.DeleteFile(Path.Combine(directory, fileList[2])));
            fileSystemManager.AssertWasCalled(f => f.DeleteFile(Path.Combine(directory, fileList[3])));
            fileSystemManager.AssertWasCalled(f => f.DeleteFile(Path.Combine(directory, fileList[4])));

        }

        /// <summary>
        /// Test Delete updates progress
        /// </summary>
        [Test]
        public void Test_Delete_Updates_Progress()
        {
            //Arrange
            fileSystemManager.Expect(f => f.DirectoryExists(directory)).Return(true);
            fileListProvider.Expect(f => f.GetFileList()).Return(fileList);

            fileSystemManager.Expect(f => f.FileExists(Path.Combine(directory, fileList[0]))).Return(true);
            // File2 is missing, yet an event is still expected for it. Five events at 20, 40, 60,
            // 80 and 100 percent (each step 100 / 5 = 20) show that progress advances per listed
            // file, not per file actually deleted.
            fileSystemManager.Expect(f => f.FileExists(Path.Combine(directory, fileList[1]))).Return(false);
            fileSystemManager.Expect(f => f.FileExists(Path.Combine(directory, fileList[2]))).Return(true);
            fileSystemManager.Expect(f => f.FileExists(Path.Combine(directory, fileList[3]))).Return(true);
            fileSystemManager.Expect(f => f.FileExists(Path.Combine(directory, fileList[4]))).Return(true);
            ProgressHelper progress = new ProgressHelper();
            sut = new FileListDeleter(fileSystemManager, fileListProvider, directory);
            // Subscribed before Delete is called, so every event raised during the run is recorded
            // in progress.EventCalls.
            sut.ProgressChanged += progress.ProgressHelper_ProgressUpdated;
            //Act
            FileListActionResult result = sut.Delete();
            //Assert
            Assert.AreEqual(result.Status, OperationStatus.Complete);
            Assert.AreEqual(progress.EventCalls.Count, 5);
            // CurrentStateInfo is expected to be empty on every event, so progress carries no
            // per-file text.
            Assert.AreEqual(progress.EventCalls[0].CurrentStateInfo, string.Empty);
            Assert.AreEqual(progress.EventCalls[0].PercentComplete, 20);
            Assert.AreEqual(progress.EventCalls[1].CurrentStateInfo, string.Empty);
            Assert.AreEqual(progress.EventCalls[1].PercentComplete, 40);
            Assert.AreEqual(progress.EventCalls[2].CurrentStateInfo, string.Empty);
            Assert.AreEqual(progress.EventCalls[2].PercentComplete, 60);
            Assert.AreEqual(progress.EventCalls[3].CurrentStateInfo, string.Empty);
            Assert.AreEqual(progress.EventCalls[3].PercentComplete, 80);
            Assert.AreEqual(progress.EventCalls[4].CurrentStateInfo, string.Empty);
            Assert.AreEqual(progress.EventCalls[4].PercentComplete, 100);
        }
        #endregion

    }
}
