/*
 * Holds a batch's counters: total size, plus successes, pending and failures, all starting at
 * zero.
 */
namespace GalraNo.Interfaces.QueueManager.Contracts.BatchProcessing
{
	public class BatchProcessState
	{
		public int Size { get; set; }
		public int Successes { get; set; }
		public int Pending { get; set; }
		public int Failures { get; set; }

		public BatchProcessState()
		{
			Size = 0;
			Successes = 0;
			Pending = 0;
			Failures = 0;
		}
	}
}
