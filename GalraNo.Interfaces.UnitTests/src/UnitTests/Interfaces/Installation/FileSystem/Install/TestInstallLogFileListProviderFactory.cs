/*
 * Tests that InstallLogFileListProviderFactory rejects a null file system manager and returns a
 * LogDirectoryFileListProvider for a configuration. The one behavioural test builds factories with
 * both values of the constructor flag against the same mock and config. It checks only the
 * concrete type returned, not which directory that provider lists.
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
    public class TestInstallLogFileListProviderFactory
    {
        #region fields (4)

        /// <summary>
        /// readonly fixes only the reference; the test still writes FiveSevenConfigFilePath on this
        /// shared object.
        /// </summary>
        readonly RosettaInstallConfiguration config = new RosettaInstallConfiguration();

        const string sourcePath = @"c:\SourcePath";

        IFileSystemManager FileSystemManager;
        
        InstallLogFileListProviderFactory sut;

        #endregion fields

        #region setup/teardown

        [SetUp]
        public void SetUp()
        {
            this.FileSystemManager = MockRepository.GenerateMock<IFileSystemManager>();
        }
        #endregion setup/teardown

        #region tests


        [Test]
        [ExpectedException(typeof(ArgumentNullException))]
        public void Test_Null_File_System_Manager_Throws_Exception()
        {
            /// Execute
            sut = new InstallLogFileListProviderFactory(null, true);
        }

        [Test]
        public void Test_Get_File_List_Provider()
        {
            config.FiveSevenConfigFilePath = @"c:\SourcePath\RosettaMgr.Exe.Config";
            // The parent directory lookup is keyed on the config file path set just above and
            // yields c:\SourcePath.
            FileSystemManager.Expect(f => f.GetParentDirectory(config.FiveSevenConfigFilePath)).Return(sourcePath);

            sut = new InstallLogFileListProviderFactory(FileSystemManager, true);

            IFileListProvider fileListProvider = sut.GetFileListProvider(config);
            // An exact type comparison, so a subclass of LogDirectoryFileListProvider would fail
            // it.
            Assert.AreEqual(fileListProvider.GetType(), typeof(LogDirectoryFileListProvider));

            // The false flag must produce the same provider class as true.
            sut = new InstallLogFileListProviderFactory(FileSystemManager, false);

            fileListProvider = sut.GetFileListProvider(config);
            Assert.AreEqual(fileListProvider.GetType(), typeof(LogDirectoryFileListProvider));

            // Fails if the recorded GetParentDirectory call on the config file path never
            // happened.
            FileSystemManager.VerifyAllExpectations();
        }


        #endregion tests
    }
}
