/*
 * Holds an auto-BP status that other threads can read and set under the lock inherited from
 * ThdBase. The virtual start, stop and reading methods are defaults that do nothing and report
 * failure until overridden.
 */
namespace DORDEREX.Stress
{
	internal class AutoBpThd : ThdBase
	{
		protected AutoBpStatus m_AutoBpStatus;

		public AutoBpThd()
		{
		}

		public AutoBpStatus GetBpStatus()
		{
			lock (thisLock)
			{
				return m_AutoBpStatus;
			}
		}

		protected void SetBpStatus(AutoBpStatus BpStatus)
		{
			lock (thisLock)
			{
				m_AutoBpStatus = BpStatus;
			}
		}

		// return true on successful power up of the auto bp
		public virtual bool StartBp()
		{
			return false;
		}

		public virtual void StopBp()
		{
		}

		/// <summary>
		/// With no override, callers get zero pressures, both qualities ReadingInvalid, and false.
		/// </summary>
		public virtual bool GetBpReading(ref int Systolic, ref BpReadingQuality SysQual, ref int Diastolic, ref BpReadingQuality DiaQual)
		{
			Systolic = 0;
			Diastolic = 0;
			SysQual = BpReadingQuality.ReadingInvalid;
			DiaQual = BpReadingQuality.ReadingInvalid;
			return false;
		}
	}
}
