/*
 * Constructor guard tests for AppBatchExportInput. SetUp gives each test new mocks of the user and
 * the batch export business logic. Each test then passes null for one argument and expects
 * ArgumentNullException.
 */
using System;
using GalraNo.Interfaces.QueueManager.Contracts.BatchProcessing;
using GalraNo.Interfaces.QueueManager.Contracts.Permissions;
using GalraNo.Interfaces.QueueManager.UI.BatchProcessing;
using NUnit.Framework;
using Rhino.Mocks;


namespace GalraNo.Interfaces.UnitTests.Interfaces.QueueManager.BatchProcessing {
    [TestFixture]
    public class TestAppBatchExportInput {
        private AppBatchExportInput sut;

        private IUser user;
        private IBatchExportBL bl;

        [SetUp]
        public void SetUp() {
            // Each argument gets a valid mock, so only the one deliberately passed as null can
            // trigger the exception.
            user = MockRepository.GenerateMock<IUser>();
            bl = MockRepository.GenerateMock<IBatchExportBL>();
        }

        [Test]
        [ExpectedException(typeof (ArgumentNullException))]
        public void Test_Null_User_Throws_Exception() {
            sut = new AppBatchExportInput(null, bl);
        }

        [Test]
        [ExpectedException(typeof (ArgumentNullException))]
        public void Test_Null_BL_Throws_Exception() {
            sut = new AppBatchExportInput(user, null);
        }

    }
}
