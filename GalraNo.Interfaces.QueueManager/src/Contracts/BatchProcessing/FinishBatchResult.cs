/*
 * Holds the outcome of finishing batches. FinishedIds lists the batches marked finished even when
 * Success is false.
 */
using System.Collections.Generic;

namespace GalraNo.Interfaces.QueueManager.Contracts.BatchProcessing
{
    public class FinishBatchResult
    {
        public bool Success { get; set; }
        public List<string> FinishedIds { get; set; }
        public string Error { get; set; }
    }
}
