/*
 * Unit tests for the repository that deletes a Rosetta config file through a mocked
 * IFileSystemManager and reports the outcome as an OperationResult instead of throwing.
 */
using GalraNo.Interfaces.Installation.Contracts.FileSystem;
using GalraNo.Interfaces.Installation.RosettaConfig;
using NUnit.Framework;
using Rhino.Mocks;
using System;

namespace GalraNo.Interfaces.UnitTests.Interfaces.Installation.RosettaConfig
{
    [TestFixture]
    public class TestRosettaConfigRepository
    {
        private IFileSystemManager fileSystemManager;
        private RosettaConfigRepository sut;
        /// <summary>
        /// Used only as the argument to DeleteRosettaConfig and to match DeleteFile calls; no real
        /// file is touched.
        /// </summary>
        private string path = @"p:\u\file.txt";

        [SetUp]
        public void SetUp()
        {
            fileSystemManager = MockRepository.GenerateMock<IFileSystemManager>();
            sut = new RosettaConfigRepository(fileSystemManager);
        }

        [Test]
        [ExpectedException(typeof(ArgumentNullException))]
        public void Test_Null_File_System_Manager_Throws_Exception()
        {
            sut = new RosettaConfigRepository(null);
        }

        [Test]
        public void Test_Delete_Rosetta_Config_Handles_Exception()
        {
            //Given
            fileSystemManager.Expect(f => f.DeleteFile(path)).Throw(new Exception("Problem"));

            //When
            Contracts.Core.OperationResult result = sut.DeleteRosettaConfig(path);

            //Then
            Assert.AreEqual(result.Status, Contracts.Core.OperationStatus.Failed);
            Assert.IsFalse(string.IsNullOrEmpty(result.Error));
            fileSystemManager.AssertWasCalled(f => f.DeleteFile(path));
        }

        [Test]
        public void Test_Delete()
        {
            //When
            Contracts.Core.OperationResult result = sut.DeleteRosettaConfig(path);

            //Then
            Assert.AreEqual(result.Status, Contracts.Core.OperationStatus.Successful);
            fileSystemManager.AssertWasCalled(f => f.DeleteFile(path));
        }
    }
}
