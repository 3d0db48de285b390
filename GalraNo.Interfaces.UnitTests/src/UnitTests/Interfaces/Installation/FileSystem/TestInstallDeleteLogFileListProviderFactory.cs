/*
 * Checks the factory that picks a file list provider for log deletion. It must reject a missing
 * file system manager, and a configuration with an install path must yield a
 * LogDirectoryFileListProvider.
 */
using System;
using GalraNo.Interfaces.Installation.Contracts.Configuration;
using GalraNo.Interfaces.Installation.Contracts.FileSystem;
using GalraNo.Interfaces.Installation.FileSystem;
using GalraNo.Interfaces.Installation.FileSystem.Install;
using NUnit.Framework;
using Rhino.Mocks;

namespace GalraNo.Interfaces.UnitTests.Interfaces.Installation.FileSystem
{
    [TestFixture]
    public class TestInstallDeleteLogFileListProviderFactory
    {
        [SetUp]
        public void SetUp()
        {
            // A fresh mock before every test keeps recorded calls from carrying over between
            // tests. No expectations are set, so any call on it returns default values.
            FileSystemManager = MockRepository.GenerateMock<IFileSystemManager>();
        }

        [Test]
        [ExpectedException(typeof(ArgumentNullException))]
        public void Test_Null_File_System_Manager_Throws_Exception()
        {
            sut = new InstallDeleteLogFileListProviderFactory(null);
        }

        [Test]
        public void Test_Get_File_List_Provider()
        {
            config.InstallPath = @"c:\DestinationPath";
            sut = new InstallDeleteLogFileListProviderFactory(FileSystemManager);
            var result = sut.GetFileListProvider(config);
            // Compares the exact runtime type, so a subclass of LogDirectoryFileListProvider would
            // fail this check.
            Assert.AreEqual(result.GetType(), typeof(LogDirectoryFileListProvider));
        }

        readonly RosettaInstallConfiguration config = new RosettaInstallConfiguration();
        private IFileSystemManager FileSystemManager;
        private InstallDeleteLogFileListProviderFactory sut;
    }
}
