using System;

namespace GalraNo.Interfaces.QueueManager.Contracts.BatchProcessing
{
	/// <summary>
	/// The result of attempting to start a batch process.
	/// </summary>
	public class ProcessStartResult
	{
		/// <summary>
		/// The status of the start attempt.
		/// </summary>
		public StartStatus Status { get; set; }

		/// <summary>
		/// The error to display, if one exists.
		/// </summary>
		public string Error { get; set; }

		/// <summary>
		/// The ID of the batch that was/is being processed.
		/// </summary>
		public Guid BatchId { get; set; }
	}
}
