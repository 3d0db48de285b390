/*
 * Tests for AppBatchExportBL, which wraps an IAppBatchExportInput. The constructor rejects null
 * input, CreateBatchByPractice must call ShowBatchExportByPractice, and CreateBatchByProvider must
 * call ShowBatchExportByProvider. A fresh mock is built before every test, so each assertion sees
 * only the calls made in that test.
 */
using System;
using GalraNo.Interfaces.QueueManager.BatchProcessing;
using GalraNo.Interfaces.QueueManager.Contracts.UI.BatchProcessing;
using NUnit.Framework;
using Rhino.Mocks;

namespace GalraNo.Interfaces.UnitTests.Interfaces.QueueManager.BatchProcessing
{
    [TestFixture]
    public class TestAppBatchExportBL
    {
        private AppBatchExportBL sut;
        private IAppBatchExportInput input;

        [SetUp]
        public void SetUp()
        {
            input = MockRepository.GenerateMock<IAppBatchExportInput>();
            sut = new AppBatchExportBL(input);
        }

        [Test]
        [ExpectedException(typeof(ArgumentNullException))]
        public void Test_Null_Input_Throws_Exception()
        {
            sut = new AppBatchExportBL(null);
        }

        [Test]
        public void Test_Create_Batch_By_Practice()
        {
            sut.CreateBatchByPractice();
            // Only the call itself is verified; the mock returns nothing and no result from
            // CreateBatchByPractice is checked.
            input.AssertWasCalled(i => i.ShowBatchExportByPractice());
        }

        [Test]
        public void Test_Create_Batch_By_Provider()
        {
            sut.CreateBatchByProvider();
            // Same check for the provider path: CreateBatchByProvider must call
            // ShowBatchExportByProvider on the input.
            input.AssertWasCalled(i=>i.ShowBatchExportByProvider());
        }
    }
}
