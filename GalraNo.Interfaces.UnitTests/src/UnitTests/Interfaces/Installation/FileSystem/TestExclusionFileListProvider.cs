using System;
using NUnit.Framework;
using GalraNo.Interfaces.Installation.Contracts.FileSystem;
using GalraNo.Interfaces.Installation.FileSystem;
using Rhino.Mocks;
using System.Collections.Generic;

namespace GalraNo.Interfaces.UnitTests.Interfaces.Installation.FileSystem
{
    /// <summary>
    /// Test fixture for the <see cref="ExclusionFileListProvider"/>.
    /// </summary>
    [TestFixture]
    public class TestExclusionFileListProvider
    {
        /// <summary>
        /// File list provider interface mock.
        /// </summary>
        private IFileListProvider fileListProvider;

        /// <summary>
        /// Mock of a list of files. 
        /// </summary>
        private List<string> fileList = new List<string> { "File1", "File2", "File3", "File4", "File5" };

        /// <summary>
        /// Mock of a list of files to exclude.
        /// </summary>
        private List<string> excludeFileList = new List<string> { "File2", "File5" };

        /// <summary>
        /// System under test. 
        /// </summary>
        private ExclusionFileListProvider sut;

        /// <summary>
        /// Perform test setup. 
        /// </summary>
        [SetUp]
        public void SetUp()
        {
            this.fileListProvider = MockRepository.GenerateMock<IFileListProvider>();
            // The mock is set up before each test, including the null-argument tests that never
            // call GetFileList.
            this.fileListProvider.Expect(f => f.GetFileList()).Return(this.fileList);
        }

        /// <summary>
        /// Test that passing a null file list provider throws an exception.
        /// </summary>
        [Test]
        [ExpectedException(typeof(ArgumentNullException))]
        public void Test_Null_File_List_Provider_Throws_Exception()
        {
            // Either null argument is rejected at construction.
            this.sut = new ExclusionFileListProvider(null, this.excludeFileList);
        }

        /// <summary>
        /// Test that passing a null exclusion list throws an exception.
        /// </summary>
        [Test]
        [ExpectedException(typeof(ArgumentNullException))]
        public void Test_Null_Exclusion_List_Throws_Exception()
        {
            this.sut = new ExclusionFileListProvider(this.fileListProvider, null);
        }

        /// <summary>
        /// Test That Get File List Works As Expected.
        /// </summary>
        [Test]
        public void Test_Get_File_List()
        {
            // Removing File2 and File5 from five files leaves three, in the original order: File1,
            // File3, File4.
            this.sut = new ExclusionFileListProvider(this.fileListProvider, this.excludeFileList);
            var result = this.sut.GetFileList();

            // The exclusion keeps the source order; matched names are removed and never reordered.
            Assert.AreEqual(result.Count, 3);
            Assert.AreEqual(result[0], this.fileList[0]);
            Assert.AreEqual(result[1], this.fileList[2]);
            Assert.AreEqual(result[2], this.fileList[3]);
        }
    }
}
