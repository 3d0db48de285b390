/*
 * Tests InstallDirectoryValidator against a mocked IFileSystemManager that supplies the current
 * directory and a parent-directory lookup. Each test validates one path and checks the result's
 * Valid flag and Error text. The cases are invalid characters, the current directory itself, a
 * root directory, and a path that is accepted.
 */
using System;
using NUnit.Framework;
using GalraNo.Interfaces.Installation.Contracts.FileSystem;
using Rhino.Mocks;
using GalraNo.Interfaces.Installation.UI.Install;

namespace GalraNo.Interfaces.UnitTests.Interfaces.Installation.UI.Install
{
    [TestFixture]
    class TestInstallDirectoryValidator
    {
        private InstallDirectoryValidator sut;
        private string path;
        private string currentPath;
        private IFileSystemManager fileSystemManager;

        [SetUp]
        public void SetUp()
        {
            fileSystemManager = MockRepository.GenerateMock<IFileSystemManager>();
            sut = new InstallDirectoryValidator(fileSystemManager);
        }

        [Test]
        [ExpectedException(typeof(ArgumentNullException))]
        public void Test_Null_File_System_Manager_Throws_Exception()
        {
            sut = new InstallDirectoryValidator(null);
        }

        [Test]
        public void Test_Validation_Fails_With_Invalid_Path_Characters()
        {
            // '<' is not allowed in Windows paths. No parent lookup is set up, so the mock would
            // return null and suggest a root. The expected message shows the character error is
            // reported instead of that root error.
            path = "a:\\<\\c";
            currentPath = "x:\\y\\z";

            fileSystemManager
                .Expect(f => f.GetCurrentDirectory())
                .Return(currentPath);

            var result = sut.ValidateDirectory(path);

            Assert.AreEqual(result.Valid, false);
            Assert.AreEqual(result.Error, "Path Contains Invalid Characters.");
        }

        [Test]
        public void Test_Validation_Fails_With_Current_Directory()
        {
            currentPath = "x:\\y\\z";
            // The path is the same string as the current directory, which must be rejected even
            // though it is otherwise a well-formed, non-root path.
            path = currentPath;

            fileSystemManager
                .Expect(f => f.GetCurrentDirectory())
                .Return(currentPath);

            var result = sut.ValidateDirectory(path);

            Assert.AreEqual(result.Valid, false);
            Assert.AreEqual(result.Error, "Install Path Must Be Different From Current Directory.");
        }

        [Test]
        public void Test_Validation_Fails_With_Directory_Not_Of_Sufficient_Depth()
        {
            path = "x:\\";
            currentPath = "x:\\y\\z";

            fileSystemManager
                .Expect(f => f.GetCurrentDirectory())
                .Return(currentPath);

            // A null parent is how the validator detects a root directory such as x:\.
            fileSystemManager
                .Expect(f => f.GetParentDirectory(path))
                .Return(null);

            var result = sut.ValidateDirectory(path);

            Assert.AreEqual(result.Valid, false);
            Assert.AreEqual(result.Error, "Install Path Cannot Be Root Directory.");
        }

        [Test]
        public void Test_Validation()
        {
            path = "x:\\a";
            currentPath = "x:\\y\\z";

            fileSystemManager
                .Expect(f => f.GetCurrentDirectory())
                .Return(currentPath);

            // A non-null parent means x:\a lies below a root. It also differs from the current
            // directory x:\y\z, so every check passes.
            fileSystemManager
                .Expect(f => f.GetParentDirectory(path))
                .Return("x:\\");

            var result = sut.ValidateDirectory(path);

            Assert.AreEqual(result.Valid, true);
        }
    }
}
