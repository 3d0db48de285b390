/*
 * NUnit tests for InstallFileListProviderFactory. The constructor must reject a null
 * IFileSystemManager. Given a default RosettaInstallConfiguration, GetFileListProvider must return
 * an ExcludeApplicationFileListProvider. Before each test, SetUp builds a Rhino Mocks
 * IFileSystemManager whose GetCurrentDirectory returns a fixed path.
 */
namespace GalraNo.Interfaces.UnitTests.Interfaces.Installation.FileSystem.Install
{
    #region NameSpaces

    using System;
    using NUnit.Framework;
    using Rhino.Mocks;
    using GalraNo.Interfaces.Installation.Contracts.FileSystem;
    using GalraNo.Interfaces.Installation.Contracts.Configuration;
    using GalraNo.Interfaces.Installation.FileSystem;
    using GalraNo.Interfaces.Installation.FileSystem.Install;

    #endregion

    [TestFixture]
    public class TestInstallFileListProviderFactory
    {
        #region Private Members

        private IFileSystemManager fileSystemManager;
        private InstallFileListProviderFactory sut;
        private string path = @"C:\Path1";
        private RosettaInstallConfiguration config = new RosettaInstallConfiguration();

        #endregion

        #region Setup

        [SetUp]
        public void SetUp()
        {
            this.fileSystemManager = MockRepository.GenerateMock<IFileSystemManager>();
            // This expectation only supplies a return value. No test verifies it, so the factory
            // may call GetCurrentDirectory or not without failing a test.
            this.fileSystemManager.Expect(f => f.GetCurrentDirectory()).Return(this.path);
        }

        #endregion

        #region Constructor Tests

        [Test]
        [ExpectedException(typeof(ArgumentNullException))]
        public void Test_Null_File_System_Manager_Throws_Exception()
        {
            sut = new InstallFileListProviderFactory(null);
        }

        #endregion

        [Test]
        public void Test_Get_File_List_Provider()
        {
            sut = new InstallFileListProviderFactory(this.fileSystemManager);
            IFileListProvider provider = this.sut.GetFileListProvider(this.config);

            // The comparison is on the exact runtime type, so a subclass of
            // ExcludeApplicationFileListProvider would fail this check.
            Assert.AreEqual(provider.GetType(), typeof(ExcludeApplicationFileListProvider));
        }
    }
}
