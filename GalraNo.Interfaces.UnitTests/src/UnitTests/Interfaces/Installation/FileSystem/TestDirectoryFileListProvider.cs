using System;
using NUnit.Framework;
using GalraNo.Interfaces.Installation.Contracts.FileSystem;
using GalraNo.Interfaces.Installation.FileSystem;
using Rhino.Mocks;
using System.Collections.Generic;

namespace GalraNo.Interfaces.UnitTests.Interfaces.Installation.FileSystem
{
    /// <summary>
    /// Test fixture for the <see cref="DirectoryFileListProvider"/>. 
    /// </summary>
    [TestFixture]
    public class TestDirectoryFileListProvider
    {
        /// <summary>
        /// File system manager interface mock.
        /// </summary>
        private IFileSystemManager fileSystemManager;

        /// <summary>
        /// Mock of a directory. 
        /// </summary>
        private string directory;

        /// <summary>
        /// The system under test.
        /// </summary>
        private DirectoryFileListProvider sut;

        /// <summary>
        /// Perform test setup. 
        /// </summary>
        [SetUp]
        public void SetUp()
        {
            this.fileSystemManager = MockRepository.GenerateMock<IFileSystemManager>();
            // A relative name is enough because every file system call is mocked.
            this.directory = "Path1";
        }

        /// <summary>
        /// Test That Passing A Null Directory Throws An Exception.
        /// </summary>
        [Test]
        [ExpectedException(typeof(ArgumentNullException))]
        public void Test_Null_Directory_Throws_Exception()
        {
            // Null arguments are rejected at construction, before any file system access.
            this.sut = new DirectoryFileListProvider(null, this.fileSystemManager);
        }

        /// <summary>
        /// Test That Passing A Null File System Manager Throws An Exception.
        /// </summary>
        [Test]
        [ExpectedException(typeof(ArgumentNullException))]
        public void Test_Null_File_System_Manager_Throws_Exception()
        {
            this.sut = new DirectoryFileListProvider(this.directory, null);
        }

        /// <summary>
        /// Test That When The Directory Doesnt Exist Throws An Exception. 
        /// </summary>
        [Test]
        [ExpectedException(typeof(Exception))]
        public void Test_When_Directory_Doesnt_Exist_Throws_Exception()
        {
            // The existence check happens in GetFileList, not the constructor, so construction has
            // to succeed first.
            this.fileSystemManager.Expect(f => f.DirectoryExists(this.directory)).Return(false);

            this.sut = new DirectoryFileListProvider(this.directory, this.fileSystemManager);
            this.sut.GetFileList();
        }

        /// <summary>
        /// Test That Get File List Works As Expected.
        /// </summary>
        [Test]
        public void Test_Get_File_List()
        {
            var fileList = new List<string> { "File1", "File2", "File3" };
            // The return value is discarded, so the mock returns the bare names and the result is
            // compared against those.
            this.GetDirectoryFileList(fileList);

            this.fileSystemManager.Expect(f => f.DirectoryExists(this.directory)).Return(true);
            this.fileSystemManager.Expect(f => f.GetAllFilesForDirectory(this.directory)).Return(fileList);

            this.sut = new DirectoryFileListProvider(this.directory, this.fileSystemManager);
            var result = this.sut.GetFileList();

            // The provider must return the manager's list unchanged, with the same count and
            // order.
            Assert.AreEqual(fileList.Count, result.Count);
            Assert.AreEqual(fileList[0], result[0]);
            Assert.AreEqual(fileList[1], result[1]);
            Assert.AreEqual(fileList[2], result[2]);
        }

        /// <summary>
        /// Supports Testing GetFileList.
        /// </summary>
        /// <param name="fileList">
        /// The List of Files.
        /// </param>
        /// <returns>
        /// A List of formatted file paths.
        /// </returns>
        private List<string> GetDirectoryFileList(List<string> fileList)
        {
            var result = new List<string>();

            foreach (var file in fileList)
            {
                result.Add(@"c:\Path\" + file);
            }

            return result;
        }
    }
}
