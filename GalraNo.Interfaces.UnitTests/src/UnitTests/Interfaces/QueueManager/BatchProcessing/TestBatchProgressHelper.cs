/*
 * Pins down BatchProgressHelper.CalculateProgress. Its expected results match the whole-number
 * percent of SuccessCount plus FailureCount over TotalItems, held between 0 and 100, with
 * PendingCount not counted as done. Each test builds one Batch and compares the returned value
 * with the expected percent.
 */
using GalraNo.Interfaces.QueueManager.BatchProcessing;
using GalraNo.Interfaces.QueueManager.Contracts.Core;
using GalraNo.Interfaces.QueueManager.Core;
using NUnit.Framework;

namespace GalraNo.Interfaces.UnitTests.Interfaces.QueueManager.BatchProcessing
{
    public class TestBatchProgressHelper
    {
        [Test]
        public void Test_Calculate_Progress_For_New_Batch()
        {
            // A Batch with all counts left at their defaults is expected to give 0.
            var batch = new Batch();

            var result = BatchProgressHelper.CalculateProgress(batch);

            Assert.AreEqual(0, result);
        }

        //Just in case!
        [Test]
        public void Test_Calculate_Progress_Doesnt_Return_Negative()
        {
            // Counts of -1 would give (-1 + -1) / 5, which is -40 percent, so the expected 0 shows
            // the lower bound.
            var batch = new Batch
            {
                FailureCount = -1, PendingCount = -1, TotalItems = 5, SuccessCount = -1
            };

            var result = BatchProgressHelper.CalculateProgress(batch);

            Assert.AreEqual(0, result);
        }

        //Just in case!
        [Test]
        public void Test_Calculate_Progress_Does_Not_Exceed_100()
        {
            // Three successes plus two failures out of 4 items would be 125 percent, so the
            // expected 100 shows the upper bound.
            var batch = new Batch
            {
                FailureCount = 2, PendingCount = 0, TotalItems = 4, SuccessCount = 3
            };

            var result = BatchProgressHelper.CalculateProgress(batch);

            Assert.AreEqual(100, result);
        }


        [Test]
        public void Test_Calculate_Progress_For_25_Percent()
        {
            // One success out of 4 gives 25, and the 3 pending items add nothing.
            var batch = new Batch
            {
                FailureCount = 0, PendingCount = 3, TotalItems = 4, SuccessCount = 1
            };

            var result = BatchProgressHelper.CalculateProgress(batch);

            Assert.AreEqual(25, result);
        }

        [Test]
        public void Test_Calculate_Progress_For_50_Percent()
        {
            var batch = new Batch
            {
                FailureCount = 0, PendingCount = 2, TotalItems = 4, SuccessCount = 2
            };

            var result = BatchProgressHelper.CalculateProgress(batch);

            Assert.AreEqual(50, result);
        }

        [Test]
        public void Test_Calculate_Progress_For_100_Percent()
        {
            // Failures count as done too: 2 + 2 out of 4 gives 100.
            var batch = new Batch
            {
                FailureCount = 2, PendingCount = 0, TotalItems = 4, SuccessCount = 2
            };

            var result = BatchProgressHelper.CalculateProgress(batch);

            Assert.AreEqual(100, result);
        }

        [Test]
        public void Test_Calculate_Progress_For_33_Percent()
        {
            // One failure plus two successes out of 9 is 33.33 percent, and the expected 33 shows
            // a whole-number result for a total that does not divide evenly.
            var batch = new Batch
            {
                FailureCount = 1, PendingCount = 6, TotalItems = 9, SuccessCount = 2
            };

            var result = BatchProgressHelper.CalculateProgress(batch);

            Assert.AreEqual(33, result);
        }
    }
}
