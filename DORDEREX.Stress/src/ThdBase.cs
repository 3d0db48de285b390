using System.Runtime.InteropServices;
using System.Threading;

namespace DORDEREX.Stress
{
	internal class ThdBase
	{
// Win32 API
		[DllImport("kernel32.dll")]
		public static extern
		uint GetTickCount();
// End of Win32 API

		private Thread m_WorkerThd;
		private bool	m_Ending;

		protected object thisLock = new object();

		public ThdBase()
		{
			m_WorkerThd = null;
			m_Ending = false;
		}

		public void CreateAndStartThread(ThreadPriority Priority, Thread WorkerThd)
		{
			m_WorkerThd = WorkerThd;
			m_WorkerThd.Priority = Priority;
			m_WorkerThd.Start();
		}

		/// <summary>
		/// A WaitInterval of 0 waits forever; otherwise this returns false if the thread is still
		/// running after the timeout. With no thread it returns true at once.
		/// </summary>
		public bool EndThread(int WaitInterval)
		{
			// The flag is set before joining, so a worker polling IsEnding can exit.
			IsEnding = true;
			if (m_WorkerThd == null) return true;
			if (WaitInterval == 0) 
			{
				m_WorkerThd.Join();
				return true;
			}			
			return m_WorkerThd.Join(WaitInterval);
		}

		public bool IsEnding
		{	// using the lock prevents race condition
			// where m_Ending might be toggled in the middle
			// of another thread reading it
			get
			{
				lock(thisLock)
				{
					return m_Ending;
				}
			}

			set
			{
				lock(thisLock)
				{
					m_Ending = value;
				}
			}
		}

		// returns the elapsed time between two values in milliseconds
		// should be able to pass in the return value from GetTickCount() 
		static public uint ElapsedTime(uint StartTime, uint EndTime)
		{
			// Handles the tick counter wrapping past uint.MaxValue.
			if (StartTime > EndTime) 
				return uint.MaxValue - StartTime + EndTime;
			return EndTime - StartTime;
		}
	}
}
