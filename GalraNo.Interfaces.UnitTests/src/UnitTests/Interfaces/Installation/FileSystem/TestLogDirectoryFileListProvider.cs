/*
 * Tests LogDirectoryFileListProvider, which lists a directory's files through IFileSystemManager.
 * Both constructor arguments are required, and a directory that the file system manager does not
 * report as existing yields an empty list without any listing call.
 */
using System;
using System.Collections.Generic;
using GalraNo.Interfaces.Installation.Contracts.FileSystem;
using GalraNo.Interfaces.Installation.FileSystem;
using NUnit.Framework;
using Rhino.Mocks;

namespace GalraNo.Interfaces.UnitTests.Interfaces.Installation.FileSystem
{
    [TestFixture]
    public class TestLogDirectoryFileListProvider
    {        
        [SetUp]
        public void SetUp()
        {
            fileSystemManager = MockRepository.GenerateMock<IFileSystemManager>();
            directory = "Path1";
        }

        [ExpectedException(typeof(ArgumentNullException))]
        [Test]
        public void Test_Null_Directory_Throws_Exception()
        {
            sut = new LogDirectoryFileListProvider(null, fileSystemManager);
        }


        [ExpectedException(typeof(ArgumentNullException))]
        [Test]
        public void Test_Null_File_System_Manager_Throws_Exception()
        {
            sut = new LogDirectoryFileListProvider(directory, null);
        }

        [Test]
        public void Test_No_Exception_Is_Thrown_When_Source_Log_Files_Directory_Does_Not_Exist()
        {
            // No expectation is set on DirectoryExists, so the Rhino Mocks dynamic mock returns
            // false for it. The provider must then skip GetAllFilesForDirectory and return an
            // empty list instead of throwing.
            sut = new LogDirectoryFileListProvider(directory, fileSystemManager);
            var result = sut.GetFileList();
            fileSystemManager.AssertWasNotCalled((f) => f.GetAllFilesForDirectory(directory));
            // NUnit compares collections element by element, so any empty list instance passes.
            Assert.AreEqual(result, new List<string>());
        }

        private string directory;
        private IFileSystemManager fileSystemManager;
        private LogDirectoryFileListProvider sut;
    } 
   
}
