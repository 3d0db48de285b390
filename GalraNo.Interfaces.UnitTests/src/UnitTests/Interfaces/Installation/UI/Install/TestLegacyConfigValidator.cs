/*
 * Tests LegacyConfigValidator with mocked IFileSystemManager and
 * ILegacyConfigDatabaseListProvider. Each test validates one config path and checks the result's
 * Valid flag and Error text. The tests expect rejection when the file is missing, when its name is
 * not the expected config name, or when loading its database list throws. A file that exists, has
 * the right name and loads its list is accepted.
 */
using System;
using System.Collections.Generic;
using NUnit.Framework;
using GalraNo.Interfaces.Installation.Contracts.FileSystem;
using GalraNo.Interfaces.Installation.Contracts.RosettaConfig;
using GalraNo.Interfaces.Installation.UI.Install;
using Rhino.Mocks;

namespace GalraNo.Interfaces.UnitTests.Interfaces.Installation.UI.Install
{
    [TestFixture]
    public class TestLegacyConfigValidator
    {
        private LegacyConfigValidator sut;
        private IFileSystemManager fileSystemManager;
        /// <summary>
        /// Reads the list of databases from a legacy config file; the validator uses it to prove
        /// the file can actually be loaded.
        /// </summary>
        private ILegacyConfigDatabaseListProvider dsnProvider;
        private string filePath; 

        [SetUp]
        public void SetUp()
        {
            fileSystemManager = MockRepository.GenerateMock<IFileSystemManager>();
            dsnProvider = MockRepository.GenerateMock<ILegacyConfigDatabaseListProvider>();
            sut = new LegacyConfigValidator(fileSystemManager, dsnProvider);

            // The default path ends in rosettamgr.exe.config, the file name that the passing and
            // load-failure tests rely on.
            filePath = "g:\\skittles\\rosettamgr.exe.config";
        }

        [Test]
        [ExpectedException(typeof(ArgumentNullException))]
        public void Test_Null_File_System_Manager_Throws_Exception()
        {
            sut = new LegacyConfigValidator(null, dsnProvider);
        }

        [Test]
        [ExpectedException(typeof(ArgumentNullException))]
        public void Test_Null_Config_Database_List_Provider_Throws_Exception()
        {
            sut = new LegacyConfigValidator(fileSystemManager, null);
        }

        [Test]
        public void Test_Validator_Returns_False_When_File_Doesnt_Exist()
        {
            fileSystemManager
                .Expect(f => f.FileExists(filePath))
                .Return(false);

            var result = sut.ValidateLegacyConfig(filePath);

            Assert.AreEqual(result.Valid, false);
            Assert.AreEqual(result.Error, "Specified Config File Does Not Exist.");
        }

        [Test]
        public void Test_Validator_Returns_False_When_File_Name_Is_Incorrect()
        {
            // The file exists but is named rosettamgr.txt, not rosettamgr.exe.config, so it is
            // expected to fail on the name check alone.
            filePath = "x:\\g\\rosettamgr.txt";
            
            fileSystemManager
                .Expect(f => f.FileExists(filePath))
                .Return(true);

            var result = sut.ValidateLegacyConfig(filePath);

            Assert.AreEqual(result.Valid, false);
            Assert.AreEqual(result.Error, "Not a Valid Config File.");
        }

        [Test]
        public void Test_Validator_Returns_False_When_DSN_List_Load_Throws_Exception()
        {
            fileSystemManager
                .Expect(f => f.FileExists(filePath))
                .Return(true);

            // Any exception from GetDatabaseList, even a plain Exception, is expected to become an
            // invalid result with a message rather than propagate out of ValidateLegacyConfig.
            dsnProvider
                .Expect(f => f.GetDatabaseList(filePath))
                .Throw(new Exception());

            var result = sut.ValidateLegacyConfig(filePath);

            Assert.AreEqual(result.Valid, false);
            Assert.AreEqual(result.Error, "Error Attempting to Load Config File. Check that it is a valid File.");
        }

        [Test]
        public void Test_Validator_Returns_True_When_Valid()
        {
            fileSystemManager
                .Expect(f => f.FileExists(filePath))
                .Return(true);

            // An empty database list is enough for success, so the validator is not expected to
            // require any entries, only that loading succeeds.
            dsnProvider
                .Expect(f => f.GetDatabaseList(filePath))
                .Return(new List<string>());

            var result = sut.ValidateLegacyConfig(filePath);

            Assert.AreEqual(result.Valid, true);
        }
    }
}
