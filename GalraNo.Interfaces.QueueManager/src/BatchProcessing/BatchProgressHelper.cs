/*
 * Turns a batch's succeeded and failed counts into a whole-number percentage of its total items,
 * from 0 to 100.
 */
using System;
using GalraNo.Interfaces.QueueManager.Contracts.Core;

namespace GalraNo.Interfaces.QueueManager.BatchProcessing
{
    public class BatchProgressHelper
    {
        public static int CalculateProgress(IBatch batch)
        {
            if (batch.TotalItems <= 0)
                return 0;

            int numberOfRowsCompleted = batch.SuccessCount + batch.FailureCount;

            if (numberOfRowsCompleted <= 0)
                return 0;

            if (numberOfRowsCompleted > batch.TotalItems)
                return 100;

            double fractionCompleted = (Convert.ToDouble(batch.SuccessCount + batch.FailureCount))/Convert.ToDouble(batch.TotalItems);
            // Convert.ToInt32 rounds to the nearest whole number, with ties going to the even one.
            // For example, 2 of 3 done gives 66.67, reported as 67, and 1 of 8 gives 12.5,
            // reported as 12.
            return Convert.ToInt32(fractionCompleted*100);
        }
    }
}
