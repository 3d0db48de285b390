/*
 * Tests for AppQualityReportingBL, which wraps an IQualityReportingInput. The constructor rejects
 * a null input, and GenerateQRDA must ask that input for data through GetInput. A new mock and
 * instance are built before every test.
 */
using System;
using GalraNo.Interfaces.QueueManager.BatchProcessing;
using GalraNo.Interfaces.QueueManager.Contracts.UI.BatchProcessing;
using NUnit.Framework;
using Rhino.Mocks;

namespace GalraNo.Interfaces.UnitTests.Interfaces.QueueManager.BatchProcessing
{
    [TestFixture]
    public class TestAppQualityReportingBL
    {
        private AppQualityReportingBL sut;
        private IQualityReportingInput reportingInput;

        [SetUp]
        public void SetUp()
        {
            reportingInput = MockRepository.GenerateMock<IQualityReportingInput>();
            sut = new AppQualityReportingBL(reportingInput);
        }

        [Test]
        [ExpectedException(typeof(ArgumentNullException))]
        public void Test_Null_Input_Throws_Exception()
        {
            sut = new AppQualityReportingBL(null);
        }

        [Test]
        public void Test_Generate_QRDA()
        {
            sut.GenerateQRDA();
            // Only the GetInput call is verified; the mock returns its default value and no output
            // of GenerateQRDA is checked.
            reportingInput.AssertWasCalled(r=>r.GetInput());
        }

    }
}
