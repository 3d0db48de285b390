namespace GalraNo.Interfaces.QueueManager.Contracts.BatchProcessing
{
	/// <summary>
	/// This is the outcome of finishing a batch process, with an optional error.
	/// </summary>
	public class ProcessFinishResult
	{
		/// <summary>
		/// The status of finishing a process.
		/// </summary>
		public FinishStatus Status { get; set; }

		/// <summary>
		/// The error to display, if there was one
		/// </summary>
		public string Error { get; set; }
	}
}
