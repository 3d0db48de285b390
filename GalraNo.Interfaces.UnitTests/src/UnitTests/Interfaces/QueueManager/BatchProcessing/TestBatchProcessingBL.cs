/*
 * Exercises BatchProcessingBL with a mocked IBatchProcessingRepository. The tests check that the
 * constructor rejects a null repository and that FinishBatches marks batches finished through the
 * repository. Each test uses the same three-batch list, where only the first and third batches are
 * in the UploadingFinished state. After the call, each test checks both the repository calls and
 * the returned Success, Error and FinishedIds.
 */
using System;
using System.Collections.Generic;
using GalraNo.Interfaces.Common;
using GalraNo.Interfaces.QueueManager.BatchProcessing;
using GalraNo.Interfaces.QueueManager.Contracts.Core;
using GalraNo.Interfaces.QueueManager.Contracts.Database;
using GalraNo.Interfaces.QueueManager.Core;
using NUnit.Framework;
using Rhino.Mocks;

namespace GalraNo.Interfaces.UnitTests.Interfaces.QueueManager.BatchProcessing
{
    [TestFixture]
    public class TestBatchProcessingBL
    {
        private BatchProcessingBL sut;
        private IBatchProcessingRepository batchProcessingRepository;

        [SetUp]
        public void SetUp()
        {
            // A fresh mock is built before every test, so calls recorded in one test never count
            // in another. On this dynamic mock, calls with no expectation set just return default
            // values.
            batchProcessingRepository = MockRepository.GenerateMock<IBatchProcessingRepository>();
            sut = new BatchProcessingBL(batchProcessingRepository);
        }

        [Test]
        [ExpectedException(typeof(ArgumentNullException))]
        public void Test_Null_Repository_Throws_Exception()
        {
            sut = new BatchProcessingBL(null);
        }

        [Test]
        public void Test_Finish_Batches()
        {
            var batchList = GetBatchList1();

            // The second batch is in the Upload state, so the test expects it to be skipped while
            // the other two are finished.
            var result = sut.FinishBatches(batchList);
            
            batchProcessingRepository.AssertWasCalled(b 
                => b.SetBatchAsFinished(batchList[0].UniqId));

            batchProcessingRepository.AssertWasNotCalled(b 
                => b.SetBatchAsFinished(batchList[1].UniqId));

            batchProcessingRepository.AssertWasCalled(b 
                => b.SetBatchAsFinished(batchList[2].UniqId));
            
            Assert.AreEqual(result.Success, true);
            
            Assert.AreEqual(result.FinishedIds.Count, 2);
            // FinishedIds holds the ids as strings in list order, so each Guid is compared through
            // ToString.
            Assert.AreEqual(result.FinishedIds[0], batchList[0].UniqId.ToString());
            Assert.AreEqual(result.FinishedIds[1], batchList[2].UniqId.ToString());
        }

        [Test]
        public void Test_Finish_Batches_Handles_Unexpected_Error()
        {
            var batchList = GetBatchList1();

            // Making the third call throw checks that the error is caught and reported in the
            // result, since an exception leaving FinishBatches would fail the test.
            batchProcessingRepository.Expect(
                b => b.SetBatchAsFinished(batchList[2].UniqId)).Throw(new Exception("Banana"));

            var result = sut.FinishBatches(batchList);

            batchProcessingRepository.AssertWasCalled(b
                => b.SetBatchAsFinished(batchList[0].UniqId));

            batchProcessingRepository.AssertWasNotCalled(b
                => b.SetBatchAsFinished(batchList[1].UniqId));

            batchProcessingRepository.AssertWasCalled(b
                => b.SetBatchAsFinished(batchList[2].UniqId));

            Assert.AreEqual(result.Success, false);
            Assert.IsTrue(result.Error.Contains("Banana"));

            // Only the first id is kept: the third batch failed and the second was never finished.
            Assert.AreEqual(result.FinishedIds.Count, 1);
            Assert.AreEqual(result.FinishedIds[0], batchList[0].UniqId.ToString());
        }

        private List<IBatch> GetBatchList1()
        {
            // The Guids are new on every call, so tests compare ids taken from this list rather
            // than fixed values.
            return new List<IBatch>
            {
                new Batch {UniqId = Guid.NewGuid(), State = QuaviNiatryState.State.UploadingFinished},
                new Batch {UniqId = Guid.NewGuid(), State = QuaviNiatryState.State.Upload},
                new Batch {UniqId = Guid.NewGuid(), State = QuaviNiatryState.State.UploadingFinished}
            };
        }
    }
}
