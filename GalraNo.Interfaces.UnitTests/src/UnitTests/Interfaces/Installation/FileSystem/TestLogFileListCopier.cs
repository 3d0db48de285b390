/*
 * Tests LogFileListCopier, which takes file names from an IFileListProvider and copies each one
 * from a source directory to a destination directory through IFileSystemManager. It returns a
 * result holding a status, the completed file names and an error text. All four constructor
 * arguments are required. A missing destination or a null list gives Failure, while a missing
 * source with an empty list gives Success with nothing copied. Each copied file raises
 * ProgressChanged with a growing percentage.
 */
using System;
using System.Collections.Generic;
using GalraNo.Interfaces.Installation.Contracts.Core;
using GalraNo.Interfaces.Installation.Contracts.FileSystem;
using GalraNo.Interfaces.Installation.FileSystem;
using GalraNo.Interfaces.Installation.FileSystem.Install;
using NUnit.Framework;
using Rhino.Mocks;

namespace GalraNo.Interfaces.UnitTests.Interfaces.Installation.FileSystem
{
    [TestFixture]
    public class TestLogFileListCopier
    {
        [SetUp]
        public void SetUp()
        {
            // Both mocks are recreated for each test, and unstubbed calls on them return default
            // values: false for DirectoryExists and FileExists.
            fileSystem = MockRepository.GenerateMock<IFileSystemManager>();
            fileListProvider = MockRepository.GenerateMock<IFileListProvider>();
        }

        [ExpectedException(typeof(ArgumentNullException))]
        [Test]
        public void Test_Null_File_System_Manager_Throws_Exception()
        {
            sut = new LogFileListCopier(null, fileListProvider, path1, path2);
        }

        [Test]
        [ExpectedException(typeof(ArgumentNullException))]
        public void Test_Null_File_List_Provider_Throws_Exception()
        {
            sut = new LogFileListCopier(fileSystem, null, path1, path2);
        }

        [Test]
        [ExpectedException(typeof(ArgumentNullException))]
        public void Test_Null_Source_Directory_Throws_Exception()
        {
            sut = new LogFileListCopier(fileSystem, fileListProvider, null, path2);
        }

        [ExpectedException(typeof(ArgumentNullException))]
        [Test]
        public void Test_Null_Destination_Directory_Throws_Exception()
        {
            sut = new LogFileListCopier(fileSystem, fileListProvider, path1, null);
        }

        [Test]
        public void Test_Non_Existent_Destination_Directory_Returns_Error()
        {
            // Only the destination check fails; the source exists and a full list is available.
            // The failure must therefore come from the destination check alone, and nothing may be
            // copied before it.
            fileSystem.Expect(f => f.DirectoryExists(path1)).Return(true);
            fileSystem.Expect(f => f.DirectoryExists(path2)).Return(false);
            fileListProvider.Expect(p => p.GetFileList()).Return(fileList);

            sut = new LogFileListCopier(fileSystem, fileListProvider, path1, path2);
            var result = sut.Copy();

            Assert.AreEqual(result.Status, OperationStatus.Failure);
            Assert.AreEqual(result.CompletedFiles.Count, 0);
            // The expected text puts the exception type name in front of the message, which is the
            // string form of the exception and not just its message, with the destination path
            // inserted.
            Assert.IsTrue(result.Error.Contains("System.Exception: Destination Path (Path2) does not exist."));
        }

        [Test]
        public void Test_Non_Existent_Source_Directory_Returns_Success_With_Zero_Files_Copied()
        {            
            // DirectoryExists(path1) is left unstubbed and so returns false. With an empty list
            // from the provider, the copier must still report Success and zero completed files.
            fileSystem.Expect(f => f.DirectoryExists(path2)).Return(true);
            fileListProvider.Expect(f => f.GetFileList()).Return(new List<string>());

            sut = new LogFileListCopier(fileSystem, fileListProvider, path1, path2);
            var result = sut.Copy();

            Assert.AreEqual(result.Status, OperationStatus.Success);
            Assert.AreEqual(result.CompletedFiles.Count, 0);
        }

        [Test]
        public void Test_File_List_Provider_Returning_Null_File_List_Returns_Error()
        {
            fileSystem.Expect(f => f.DirectoryExists(path1)).Return(true);
            fileSystem.Expect(f => f.DirectoryExists(path2)).Return(true);
            // Both directories exist, so the null list is the only fault. The copier must turn it
            // into a Failure whose error mentions a null list, rather than throwing.
            fileListProvider.Expect(p => p.GetFileList()).Return(null);

            sut = new LogFileListCopier(fileSystem, fileListProvider, path1, path2);
            var result = sut.Copy();

            Assert.AreEqual(result.Status, OperationStatus.Failure);
            Assert.AreEqual(result.CompletedFiles.Count, 0);
            Assert.IsTrue(result.Error.Contains("list is null"));
        } 

        [Test]
        public void Test_Copy_Copies_Files() 
        {
            fileSystem.Expect(f => f.DirectoryExists(path1)).Return(true);
            fileSystem.Expect(f => f.DirectoryExists(path2)).Return(true);
            fileListProvider.Expect(p => p.GetFileList()).Return(fileList);
        
            sut = new LogFileListCopier(fileSystem, fileListProvider, path1, path2);
            var result = sut.Copy();
    
            Assert.AreEqual(result.Status, OperationStatus.Success);
            Assert.AreEqual(result.CompletedFiles.Count, 5);
            Assert.AreEqual(result.CompletedFiles[0], fileList[0]);
            Assert.AreEqual(result.CompletedFiles[1], fileList[1]);
            Assert.AreEqual(result.CompletedFiles[2], fileList[2]); 
            Assert.AreEqual(result.CompletedFiles[3], fileList[3]); 
            Assert.AreEqual(result.CompletedFiles[4], fileList[4]); 
           
            // Each source and destination path is the directory, a backslash and the file name,
            // and the final true argument is expected on every copy. FileExists is unstubbed here,
            // so no destination file counts as already present.
            fileSystem.AssertWasCalled(f => 
                { 
                    f.CopyFile(@"Path1\file1", @"Path2\file1", true); 
                });
            fileSystem.AssertWasCalled(f => 
                { 
                    f.CopyFile(@"Path1\file2", @"Path2\file2", true); 
                });
            fileSystem.AssertWasCalled(f => 
                { 
                    f.CopyFile(@"Path1\file3", @"Path2\file3", true); 
                });
            fileSystem.AssertWasCalled(f => 
                { 
                    f.CopyFile(@"Path1\file4", @"Path2\file4", true); 
                });
            fileSystem.AssertWasCalled(f => 
                { 
                    f.CopyFile(@"Path1\file5", @"Path2\file5", true); 
                });
        }

        [Test]
        public void Test_Copy_Files_Renames_File_When_File_Exists_In_Destination_Directory()
        {
            fileSystem.Expect(f => f.DirectoryExists(path1)).Return(true);
            fileSystem.Expect(f => f.DirectoryExists(path2)).Return(true);            
            fileListProvider.Expect(p => p.GetFileList()).Return(duplicateFileList);
            // Only the second name is reported as already in the destination.
            // VerifyAllExpectations below checks these FileExists expectations, so the copier must
            // ask about every destination path.
            fileSystem.Expect(f => f.FileExists(string.Format(@"{0}\{1}", path2, duplicateFileList[0]))).Return(false);
            fileSystem.Expect(f => f.FileExists(string.Format(@"{0}\{1}", path2, duplicateFileList[1]))).Return(true);

            sut = new LogFileListCopier(fileSystem, fileListProvider, path1, path2);
            var result = sut.Copy();
               
            Assert.AreEqual(result.Status, OperationStatus.Success);
            // CompletedFiles still lists the names exactly as the provider gave them, even for the
            // file that already existed in the destination.
            Assert.AreEqual(result.CompletedFiles.Count, 2);
            Assert.AreEqual(result.CompletedFiles[0], duplicateFileList[0]);
            Assert.AreEqual(result.CompletedFiles[1], duplicateFileList[1]);
            fileSystem.VerifyAllExpectations();
        }
        
        [Test]
        public void Test_Copy_Updates_Progress()
        {
            fileSystem.Expect(f => f.DirectoryExists(path1)).Return(true);
            fileSystem.Expect(f => f.DirectoryExists(path2)).Return(true);            
            fileListProvider.Expect(p => p.GetFileList()).Return(fileList);           

            ProgressHelper progress = new ProgressHelper();

            sut = new LogFileListCopier(fileSystem, fileListProvider, path1, path2);
            sut.ProgressChanged += progress.ProgressHelper_ProgressUpdated;
            var result = sut.Copy();

            Assert.AreEqual(result.Status, OperationStatus.Success);
            // With five files each copy adds 100 / 5 = 20 percent, so the five events carry 20,
            // 40, 60, 80 and 100, each with an empty state text.
            Assert.AreEqual(progress.EventCalls.Count, 5);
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

        private IFileSystemManager fileSystem;
        private IFileListProvider fileListProvider;
        private LogFileListCopier sut;

        string path1 = "Path1";
        string path2 = "Path2";
        /// <summary>
        /// Five names make each progress step a whole multiple of 20 percent.
        /// </summary>
        List<string> fileList = new List<string>()
        {
            "file1", "file2", "file3", "file4", "file5"
        };

        List<string> duplicateFileList = new List<string>
        {
            "notDuplicate", "duplicate"
        };  
    }    
}
