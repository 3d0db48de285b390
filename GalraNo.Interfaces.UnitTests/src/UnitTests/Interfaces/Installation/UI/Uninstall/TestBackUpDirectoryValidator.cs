using System;
using NUnit.Framework;
using GalraNo.Interfaces.Installation.Contracts.FileSystem;
using GalraNo.Interfaces.Installation.UI.Uninstall;
using Rhino.Mocks;

namespace GalraNo.Interfaces.UnitTests.Interfaces.Installation.UI.Uninstall
{
    /// <summary>
    /// Test fixture for the <see cref="BackUpDirectoryValidator"/>. 
    /// </summary>
	[TestFixture]
	public class TestBackUpDirectoryValidator
	{
        /// <summary>
        /// System under test.
        /// </summary>
        private BackUpDirectoryValidator sut;

        /// <summary>
        /// Abstraction of a file system manager.
        /// </summary>
        private IFileSystemManager fileSystemManager;

        /// <summary>
        /// Path to back up to.
        /// </summary>
        private string path;

        /// <summary>
        /// Mock of the current directory.
        /// </summary>
        private string currentPath;

        /// <summary>
        /// Perform test setup. 
        /// </summary>
        [SetUp]
        public void SetUp()
        {
            this.fileSystemManager = MockRepository.GenerateMock<IFileSystemManager>();
            this.sut = new BackUpDirectoryValidator(this.fileSystemManager);
        }

        /// <summary>
        /// Test That Passing A Null File System Manager Throws An Exception.
        /// </summary>
        [Test]
        [ExpectedException(typeof(ArgumentNullException))]
        public void Test_Null_File_Manager_Throws_Exception()
        {
            this.sut = new BackUpDirectoryValidator(null);
        }

        /// <summary>
        /// Validation of a directory with invalid characters back up directory should fail.
        /// </summary>
        [Test]
        public void Test_Validation_Fails_With_Invalid_Path_Characters()
        {
            // The less-than sign is not a legal path character, so this path fails before
            // existence is checked; no DirectoryExists expectation is set up.
            this.path = @"a:\<\c";
            this.currentPath = @"x:\y\z";

            // Rhino Mocks GenerateMock returns defaults for calls with no expectation, so the
            // current directory must be stubbed for the comparison to mean anything.
            this.fileSystemManager.Expect(f => f.GetCurrentDirectory()).Return(this.currentPath);

            var result = this.sut.ValidateDirectory(this.path);

            Assert.AreEqual(result.Valid, false);
            Assert.AreEqual(result.Error, "Path Contains Invalid Characters.");
        }

        /// <summary>
        /// Validation of the current directory should fail.
        /// </summary>
        [Test]
        public void Test_Validation_Fails_With_Current_Directory()
        {
            this.currentPath = @"x:\y\z";
            // The backup path is the same string as the current directory, so the equality check
            // fails before DirectoryExists would be consulted.
            this.path = this.currentPath;

            this.fileSystemManager.Expect(f => f.GetCurrentDirectory()).Return(this.currentPath);

            var result = this.sut.ValidateDirectory(this.path);

            Assert.AreEqual(result.Valid, false);
            Assert.AreEqual(result.Error, "Backup Path Must Be Different From Current Directory.");
        }

        /// <summary>
        /// Validation of a directory that does not exist should fail.
        /// </summary>
        [Test]
        public void Test_Validation_Fails_With_Invalid_Directory()
        {
            this.currentPath = @"x:\y\z";
            // Legal characters and different from the current directory, so only the existence
            // check decides the outcome.
            this.path = @"x:\a";

            this.fileSystemManager.Expect(f => f.GetCurrentDirectory()).Return(this.currentPath);
            this.fileSystemManager.Expect(f => f.DirectoryExists(this.path)).Return(false);

            var result = this.sut.ValidateDirectory(this.path);
            
            Assert.AreEqual(result.Valid, false);
            Assert.AreEqual(result.Error, "Specified Directory Does Not Exist.");
        }

        /// <summary>
        /// Validation of a directory should now pass.
        /// </summary>
        [Test]
        public void Test_Validation()
        {
            // Passes only when all three checks hold: legal characters, not the current directory,
            // and DirectoryExists returning true.
            this.path = @"x:\a";
            this.currentPath = @"x:\y\z";

            this.fileSystemManager.Expect(f => f.GetCurrentDirectory()).Return(this.currentPath);
            this.fileSystemManager.Expect(f => f.DirectoryExists(this.path)).Return(true);

            var result = this.sut.ValidateDirectory(this.path);

            Assert.AreEqual(result.Valid, true);
        }
	}
}
