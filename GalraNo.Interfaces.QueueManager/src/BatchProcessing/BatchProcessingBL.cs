/*
 * Marks batches as finished in the repository. FinishBatches keeps only the batches whose state is
 * Processing, marks each one finished in list order, and returns the ids it managed to mark. A
 * failure part-way stops the loop, but the result still carries the ids finished before it,
 * together with the exception text.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using GalraNo.Interfaces.Common;
using GalraNo.Interfaces.QueueManager.Contracts.BatchProcessing;
using GalraNo.Interfaces.QueueManager.Contracts.Core;
using GalraNo.Interfaces.QueueManager.Contracts.Database;

namespace GalraNo.Interfaces.QueueManager.BatchProcessing
{
    public class BatchProcessingBL : IBatchProcessingBL
    {
        public BatchProcessingBL(IBatchProcessingRepository batchProcessingRepository)
        {
            if (batchProcessingRepository == null)
                throw new ArgumentNullException("IBatchProcessingRepository");
            Repository = batchProcessingRepository;
        }

        private IBatchProcessingRepository Repository { get; set; }

        public FinishBatchResult FinishBatches(List<IBatch> batches)
        {
            // Declared outside the try so that the catch can still report the ids finished before
            // a failure.
            var finishedIds = new List<string>();
            try
            {
                var batchesToFinish = GetFinishableBatches(batches);
                foreach (var batch in batchesToFinish)
                {
                    Repository.SetBatchAsFinished(batch.UniqId);
                    finishedIds.Add(batch.UniqId.ToString());
                }

                return new FinishBatchResult { Success = true, FinishedIds = finishedIds };
            }
            catch (Exception ex)
            {
                return new FinishBatchResult { Success = false, Error = "Error Finishing Batches: " + ex, FinishedIds = finishedIds };
            }
        }

        private List<IBatch> GetFinishableBatches(List<IBatch> batches)
        {
            // A null list throws here, and FinishBatches turns that into an error result with an
            // empty id list.
            return batches.Where(batch => batch.State == QuaviNiatryState.State.Processing).ToList();
        }
    }
}
