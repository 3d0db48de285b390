/*
 * Unit tests for FileListDeleterFactory, which is built from a file system manager and a file list
 * provider factory and creates FileListDeleter instances for an install configuration. The tests
 * check that both constructor arguments are required. They also check that the created deleter is
 * wired to the manager, to the provider that the provider factory returns for that configuration,
 * and to the configuration's install path.
 */
using System;
using Rhino.Mocks;
using NUnit.Framework;
using GalraNo.Interfaces.Installation.Contracts.FileSystem;
using GalraNo.Interfaces.Installation.FileSystem;
using GalraNo.Interfaces.Installation.Contracts.Configuration;

namespace GalraNo.Interfaces.UnitTests.Interfaces.Installation.FileSystem
{
    [TestFixture]
    public class TestFileListDeleterFactory
    {
        #region Private Members

        IFileSystemManager fileSystemManager;
        IFileListProviderFactory fileProviderFactory;
        IFileListProvider fileListProvider;
        /// <summary>
        /// The same configuration object is passed both to the mock expectation and to
        /// GetFileDeleter, so both sides see one object.
        /// </summary>
        RosettaInstallConfiguration config = new RosettaInstallConfiguration();
        private FileListDeleterFactory sut;
        #endregion
        [SetUp]
        public void SetUp()
        {
            fileSystemManager = MockRepository.GenerateMock<IFileSystemManager>();
            fileProviderFactory = MockRepository.GenerateMock<IFileListProviderFactory>();
            fileListProvider = MockRepository.GenerateMock<IFileListProvider>();
        }
        [Test]
        [ExpectedException(typeof(ArgumentNullException))]
        public void Test_Null_File_System_Manager_Throws_Exception()
        {
            sut = new FileListDeleterFactory(null, fileProviderFactory);

        }
        [Test]
        [ExpectedException(typeof(ArgumentNullException))]
        public void Test_Null_File_List_Provider_Factory_Throws_Exception()
        {
            sut = new FileListDeleterFactory(fileSystemManager, null);
        }
        [Test]
        public void Test_Get_File_Deleter()
        {
            fileProviderFactory.Expect(f => f.GetFileListProvider(config)).Return(fileListProvider);
            // InstallPath is set after the expectation is recorded. Because the same object is
            // passed on, the deleter's SourceDirectory should come out as Path1.
            config.InstallPath = "Path1";
            sut = new FileListDeleterFactory(fileSystemManager, fileProviderFactory);
            FileListDeleter result = sut.GetFileDeleter(config) as FileListDeleter;
            Assert.IsNotNull(result);
            Assert.AreEqual(result.SourceDirectory, config.InstallPath);
            Assert.AreEqual(result.FileListProvider, fileListProvider);
            Assert.AreEqual(result.FileSystemManager, fileSystemManager);
        }
    }
}
