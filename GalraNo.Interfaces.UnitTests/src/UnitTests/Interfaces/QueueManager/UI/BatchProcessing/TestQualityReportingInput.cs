/*
 * Constructor guard tests for QualityReportingInput, which needs a user and a quality reporting
 * business logic object. SetUp makes fresh mocks of both before each test. Each test passes null
 * for one argument and expects ArgumentNullException.
 */
using System;
using GalraNo.Interfaces.QueueManager.Contracts.BatchProcessing;
using GalraNo.Interfaces.QueueManager.Contracts.Permissions;
using GalraNo.Interfaces.QueueManager.UI.BatchProcessing;
using NUnit.Framework;

using Rhino.Mocks;

namespace GalraNo.Interfaces.UnitTests.Interfaces.QueueManager.UI.BatchProcessing {
    [TestFixture]
    public class TestQualityReportingInput {
        private QualityReportingInput sut;

        private IUser user;
        private IQualityReportingBL reportingBL;

        [SetUp]
        public void SetUp() {
            // A valid mock for every argument ensures any exception comes only from the argument
            // passed as null.
            user = MockRepository.GenerateMock<IUser>();
            reportingBL = MockRepository.GenerateMock<IQualityReportingBL>();
        }

        [Test]
        [ExpectedException(typeof(ArgumentNullException))]
        public void Test_Null_User_Throws_Exception() {
            // The attribute passes the test only when the constructor itself throws
            // ArgumentNullException for the null user.
            sut = new QualityReportingInput(null, reportingBL);
        }

        [Test]
        [ExpectedException(typeof(ArgumentNullException))]
        public void Test_Null_BL_Throws_Exception() {
            sut = new QualityReportingInput(user, null);
        }
    }
}
