using System;

namespace ImageGear.Recognition
{
	/// <summary>
	/// Provides information used to return progress for a recognition process.
	/// </summary>
	public sealed class ImGearRecProgressEventArgs : EventArgs
	{
		// ---------------------------------------------------------------------
		// Fields
		// ---------------------------------------------------------------------

		private readonly ImGearRecProcess mProcess;
		private readonly int mPercent = 0;
		private bool mAbort = false;

		// ---------------------------------------------------------------------
		// Internal Constructors and Destructors
		// ---------------------------------------------------------------------

		internal ImGearRecProgressEventArgs( ImGearRecProcess process, int percent )
		{
			mProcess = process;
			mPercent = percent;
		}

		// ---------------------------------------------------------------------
		// Public Properties
		// ---------------------------------------------------------------------
		
		/// <summary>
		/// Returns the process that has made progress.
		/// </summary>
		public ImGearRecProcess Process
		{
			get
			{
				return mProcess;
			}
		}

		/// <summary>
		/// Returns the percentage the process has completed.
		/// </summary>
		public int Percent
		{
			get
			{
				return mPercent;
			}
		}

		/// <summary>
		/// Get/Set whether the process should be aborted.
		/// </summary>
		public bool Abort
		{
			get
			{
				return mAbort;
			}
			set
			{
				mAbort = value;
			}
		}
	}
}
