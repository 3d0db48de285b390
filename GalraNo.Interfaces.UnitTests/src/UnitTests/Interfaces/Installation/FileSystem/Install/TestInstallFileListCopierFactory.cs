/*
 * Tests that InstallFileListCopierFactory rejects null dependencies and assembles a FileListCopier
 * from them. GetFileCopier takes the source directory from the file system manager's current
 * directory and the destination from the configuration's InstallPath. It gets the file list
 * provider from the provider factory, given that same configuration. The config field is
 * initialised once when the fixture object is created, not in SetUp, so values written to it stay
 * in place across tests.
 */
namespace GalraNo.Interfaces.UnitTests.Interfaces.Installation.FileSystem.Install
{
	using GalraNo.Interfaces.Installation.Contracts.Configuration;
	using GalraNo.Interfaces.Installation.Contracts.FileSystem;
	using GalraNo.Interfaces.Installation.FileSystem;
	using GalraNo.Interfaces.Installation.FileSystem.Install;
	using NUnit.Framework;
	using Rhino.Mocks;
	using System;

	[TestFixture]
	public class TestInstallFileListCopierFactory
	{
		#region fields (4)

		InstallFileListCopierFactory sut;
		IFileSystemManager fileSystemManager;
		IFileListProvider fileListProvider;
		IFileListProviderFactory fileListProviderFactory;

		#endregion fields

		#region setup/teardown

		[SetUp]
		public void SetUp()
		{
			this.fileSystemManager = MockRepository.GenerateMock<IFileSystemManager>();
            this.fileListProviderFactory = MockRepository.GenerateMock<IFileListProviderFactory>();
			this.fileListProvider = MockRepository.GenerateMock<IFileListProvider>();
		}
		#endregion setup/teardown

		#region tests

        [Test]
		[ExpectedException(typeof(ArgumentNullException))]
		public void Test_Null_File_System_Manager_Throws_Exception()
		{
            sut = new InstallFileListCopierFactory(null, fileListProviderFactory);
		}

        [Test]
		[ExpectedException(typeof(ArgumentNullException))]
        public void Test_Null_File_List_Provider_Factory_Throws_Exception()
        {
            sut = new InstallFileListCopierFactory(fileSystemManager, null); 
        }

        [Test]
        public void Test_Get_File_Copier()
        {
            string srcPath = @"SourcePath";

            // The copier's source is whatever the manager reports as the current directory, here
            // SourcePath.
            fileSystemManager.Expect(f => f.GetCurrentDirectory()).Return(srcPath);

            // Recorded with the same config instance that is later passed to GetFileCopier, so the
            // argument matches and the factory receives fileListProvider.
            fileListProviderFactory.Expect(f => f.GetFileListProvider(config))
                .Return(fileListProvider);

            // Set after the expectation is recorded; the factory only sees the config when
            // GetFileCopier runs, so the copier picks up DestPath.
            config.InstallPath = @"DestPath";

            sut = new InstallFileListCopierFactory(fileSystemManager, fileListProviderFactory);

            // The cast gives null if the factory returns some other copier type, and the first
            // assertion catches that.
            var actual = sut.GetFileCopier(config) as FileListCopier;

            Assert.IsNotNull(actual);
            Assert.AreEqual(actual.FileSystemManager, fileSystemManager);
            Assert.AreEqual(actual.FileListProvider, fileListProvider);
            Assert.AreEqual(actual.SourceDirectory, srcPath);
            Assert.AreEqual(actual.DestinationDirectory, config.InstallPath);
 
        }
		#endregion tests
        RosettaInstallConfiguration config = new RosettaInstallConfiguration();
	}
}
