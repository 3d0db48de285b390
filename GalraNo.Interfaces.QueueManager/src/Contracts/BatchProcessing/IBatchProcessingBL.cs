/*
 * Contract for finishing a list of batches, returning one FinishBatchResult for the whole list.
 */
using System.Collections.Generic;
using GalraNo.Interfaces.QueueManager.Contracts.Core;

namespace GalraNo.Interfaces.QueueManager.Contracts.BatchProcessing
{
    public interface IBatchProcessingBL
    {
        FinishBatchResult FinishBatches(List<IBatch> batches);
    }
}
