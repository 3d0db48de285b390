/*
 * Tests for AspMvcChecker, which asks an IFileSystemManager for the Program Files directory and
 * then checks whether a sub-directory exists under it. CheckPreRequisites turns each outcome into
 * an OperationResult: a thrown exception becomes Failure with the message in Error, a missing
 * directory becomes Failure with a non-empty Error, and an existing one becomes Success. A fresh
 * mock and checker are built before every test, so expectations never carry over.
 */
using System;
using System.IO;
using GalraNo.Interfaces.Installation.Contracts.Core;
using GalraNo.Interfaces.Installation.Contracts.FileSystem;
using GalraNo.Interfaces.Installation.PreRequisites;
using NUnit.Framework;
using Rhino.Mocks;

namespace GalraNo.Interfaces.UnitTests.Interfaces.Installation.PreRequisites
{
    [TestFixture]
    public class TestAspMvcChecker
    {
        private AspMvcChecker sut;
        private IFileSystemManager fileSystemManager;

        [SetUp]
        public void SetUp()
        {
            fileSystemManager = MockRepository.GenerateMock<IFileSystemManager>();
            sut = new AspMvcChecker(fileSystemManager);
        }

        [Test]
        [ExpectedException(typeof(ArgumentNullException))]
        public void Test_Null_File_System_Manager_Throws_Exception()
        {
            // Only the constructor's null guard is checked here; the assigned value is never used.
            sut = new AspMvcChecker(null);
        }

        [Test]
        public void Test_Check_Pre_Requisites_Handles_Unexpected_Exception()
        {
            // The exception comes from the first file-system call, so CheckPreRequisites must
            // catch it and copy its message into result.Error instead of letting it escape the
            // test.
            fileSystemManager.Expect(f => f.GetProgramFilesDirectory()).Throw(new Exception("Flintlock"));

            OperationResult result = sut.CheckPreRequisites();

            Assert.AreEqual(OperationStatus.Failure, result.Status);
            Assert.IsTrue(result.Error.Contains("Flintlock"));
        }

        [Test]
        public void Test_Check_Pre_Requisites_Returns_Failure_Properly()
        {
            string programFilesPath = @"x:\y";
            // The expected path is built from the checker's own AspSubPath constant, so the test
            // follows whatever that constant holds; Path.Combine adds the separator after "x:\y".
            string expectedMVCPath = Path.Combine(programFilesPath, AspMvcChecker.AspSubPath);

            fileSystemManager.Expect(f => f.GetProgramFilesDirectory()).Return(programFilesPath);
            // A dynamic mock returns false for any unmatched DirectoryExists call, so this case
            // would fail the check whether or not the path matched.
            fileSystemManager.Expect(f => f.DirectoryExists(expectedMVCPath)).Return(false);

            OperationResult result = sut.CheckPreRequisites();

            Assert.AreEqual(OperationStatus.Failure, result.Status);
            Assert.IsNotEmpty(result.Error);
        }

        [Test]
        public void Test_Check_Pre_Requisites()
        {
            string programFilesPath = @"x:\y";
            string expectedMVCPath = Path.Combine(programFilesPath, AspMvcChecker.AspSubPath);

            fileSystemManager.Expect(f => f.GetProgramFilesDirectory()).Return(programFilesPath);
            // Success depends on the checker passing exactly the combined path; any other argument
            // would get the mock's default of false.
            fileSystemManager.Expect(f => f.DirectoryExists(expectedMVCPath)).Return(true);

            OperationResult result = sut.CheckPreRequisites();

            Assert.AreEqual(OperationStatus.Success, result.Status);
        }
    }
}
