/*
 * Holds the outcome of creating a batch. The creators here set BatchId only for Created and set
 * Error only for Error.
 */
using System;

namespace GalraNo.Interfaces.QueueManager.Contracts.BatchProcessing
{
    public class CreateNewBatchResult
    {
        public CreateStatus Status { get; set; }
        public string Error { get; set; }
        public Guid BatchId { get; set; }
    }
}
