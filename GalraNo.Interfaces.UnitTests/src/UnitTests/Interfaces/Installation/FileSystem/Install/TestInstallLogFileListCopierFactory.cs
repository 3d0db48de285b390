/*
 * Tests InstallLogFileListCopierFactory, which builds a LogFileListCopier for log files. The
 * source root is the parent directory of the configuration's FiveSevenConfigFilePath rather than
 * the current directory. The constructor's boolean chooses whether the source is the log folder
 * itself or its archive subfolder. In both shown cases the destination is the archive subfolder
 * under the install path's log folder. Each copier test records expectations on both mocks and
 * checks them with VerifyAllExpectations, so the factory must really make both calls.
 */
namespace GalraNo.Interfaces.UnitTests.Interfaces.Installation.FileSystem.Install
{
	using GalraNo.Interfaces.Installation.Contracts.Configuration;
	using GalraNo.Interfaces.Installation.Contracts.FileSystem;
	using GalraNo.Interfaces.Installation.FileSystem;
	using GalraNo.Interfaces.Installation.FileSystem.Install;
    using GalraNo.Interfaces.Installation.Helpers;
	using NUnit.Framework;
	using Rhino.Mocks;
	using System;
	using System.IO;

	[TestFixture]
	public class TestInstallLogFileListCopierFactory
	{
		#region fields (4)

		InstallLogFileListCopierFactory sut;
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
			// The third argument is irrelevant here; the null manager alone must cause the
			// exception.
			sut = new InstallLogFileListCopierFactory(null, this.fileListProviderFactory, false);
		}

		[Test]
		[ExpectedException(typeof(ArgumentNullException))]
		public void Test_Null_File_List_Provider_Factory_Throws_Exception()
		{
			sut = new InstallLogFileListCopierFactory(this.fileSystemManager, null, false);
		}

		[Test]
		public void Test_Get_File_Copier()
		{
			string srcPath = @"c:\SourcePath";

			this.config.InstallPath = @"c:\DestPath";
            this.config.FiveSevenConfigFilePath = @"c:\SourcePath\RosettaMgr.Exe.Config";

			// Returns c:\SourcePath, the folder that holds the config file, which becomes the root
			// of the log source path.
			fileSystemManager.Expect(f => f.GetParentDirectory(config.FiveSevenConfigFilePath)).Return(srcPath);

			fileListProviderFactory.Expect(f => f.GetFileListProvider(config))
				.Return(fileListProvider);

			// false makes the live log folder the source.
			sut = new InstallLogFileListCopierFactory(fileSystemManager, fileListProviderFactory, false);

			var actual = sut.GetFileCopier(config) as LogFileListCopier;

			Assert.IsNotNull(actual);
			Assert.AreEqual(actual.FileSystemManager, this.fileSystemManager);
			Assert.AreEqual(actual.FileListProvider, this.fileListProvider);
			// With false the source is the root plus LogFilesFolder only, giving c:\SourcePath\
			// followed by that folder name.
			Assert.AreEqual(actual.SourceDirectory, Path.Combine(srcPath, LogFileHelper.LogFilesFolder));
 			// The destination nests the archive folder inside the log folder under c:\DestPath.
 			Assert.AreEqual(actual.DestinationDirectory, Path.Combine(this.config.InstallPath, LogFileHelper.LogFilesFolder, LogFileHelper.LogFilesArchiveFolder));
			// Fails the test if GetParentDirectory or GetFileListProvider was not called with the
			// recorded arguments.
			fileSystemManager.VerifyAllExpectations();
			fileListProviderFactory.VerifyAllExpectations();
		}

        [Test]
        public void Test_Get_File_Copier_Archive()
        {
            string srcPath = @"c:\SourcePath";

            this.config.InstallPath = @"c:\DestPath";
            this.config.FiveSevenConfigFilePath = @"c:\SourcePath\RosettaMgr.Exe.Config";

            fileSystemManager.Expect(f => f.GetParentDirectory(config.FiveSevenConfigFilePath)).Return(srcPath);

            fileListProviderFactory.Expect(f => f.GetFileListProvider(config))
                .Return(fileListProvider);

            // true makes the archive subfolder of the log folder the source instead.
            sut = new InstallLogFileListCopierFactory(fileSystemManager, fileListProviderFactory, true);

            var actual = sut.GetFileCopier(config) as LogFileListCopier;

            Assert.IsNotNull(actual);
            Assert.AreEqual(actual.FileSystemManager, this.fileSystemManager);
            Assert.AreEqual(actual.FileListProvider, this.fileListProvider);
            // The only difference from the false case: the source now also ends in the archive
            // folder, matching the destination.
            Assert.AreEqual(actual.SourceDirectory, Path.Combine(srcPath, LogFileHelper.LogFilesFolder, LogFileHelper.LogFilesArchiveFolder));
            Assert.AreEqual(actual.DestinationDirectory, Path.Combine(this.config.InstallPath, LogFileHelper.LogFilesFolder, LogFileHelper.LogFilesArchiveFolder));
            fileSystemManager.VerifyAllExpectations();
            fileListProviderFactory.VerifyAllExpectations();

        }
		#endregion tests

		/// <summary>
		/// Shared by both copier tests; each sets InstallPath and FiveSevenConfigFilePath before
		/// use, so the order the tests run in does not matter.
		/// </summary>
		RosettaInstallConfiguration config = new RosettaInstallConfiguration();
	}
}
