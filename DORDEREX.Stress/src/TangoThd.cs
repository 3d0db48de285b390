/*
 * Drives an automatic BP device over a COM port on a worker thread started by the constructor. The
 * thread opens the port, sends CLRR to set the Ready or error status, then polls. It starts a
 * reading when asked, collects 28-byte replies, stops when asked and abandons a reading after
 * READING_TIMEOUT_INTERVAL. Callers on other threads only set m_StartReading or m_StopReading
 * through StartBp and StopBp, and collect results through GetBpReading. The worker publishes
 * results through volatile fields and the m_NewReadingReady flag. When IsEnding is set, the loop
 * stops any active reading, sends ENDD and closes the port.
 */
using System;
using System.Text;
using System.Threading;

namespace DORDEREX.Stress
{
	/// <summary>
	/// Communicates with Tango BP device and periodically gets blood pressure from the device.
	/// </summary>
	internal class TangoThd : AutoBpThd
	{
		#region private members

		const string m_strINIT 	= "INIT\n\r";
		const string m_strSTRT 	= "STRT\n\r";
		const string m_strSTOP 	= "STOP\n\r";
		const string m_strDATA 	= "DATA\n\r";
		const string m_strENDD 	= "ENDD\n\r";
		const string m_strCLRR 	= "CLRR\n\r";

		// Tango message format
		// "0000" + <message type char> + "t" + "mmm" (mode) + "sss" ("?" if not available)+ Systolic + "dddd" ("0" if alarm) + Diastolic(4)
		// +"pppp" ("?" if not available) + "qq"("00")
		// ex: "0000Ttttsys cuffieeeeqq", total 28 chars
		const int TANGO_MESSAGE_LENGTH = 28;

		const int MSG_TYPE_IDX = 0;
		const int MSG_TYPE_LEN = 4;

		const int MODE_CHAR_IDX = 4;
		const int MODE_CHAR_LEN = 1;

		/// <summary>
		/// Character offsets used by ProcessDataMessage; each quality character sits just before
		/// its 4-character value.
		/// </summary>
		const int SYS_QUAL_IDX = 7;
		const int SYS_QUAL_LEN = 1;

		const int SYS_IDX = 8;
		const int SYS_LEN = 4;

		const int DIA_QUAL_IDX = 14;
		const int DIA_QUAL_LEN = 1;

		const int DIA_IDX = 15;
		const int DIA_LEN = 4;

		enum TangoState
		{
			Idle,
			ReadingBp,
			Error
		}

		private TangoState	   m_TangoState;
		/// <summary>
		/// Request flags set from the caller's thread and cleared by the worker.
		/// </summary>
		private bool			m_StartReading;
		private bool			m_StopReading;
		private uint			m_StartedTime;
		protected int			m_ComPort;
		/// <summary>
		/// -1 marks a port that failed to open or has been closed; every use compares against it.
		/// </summary>
		private IntPtr			m_idComDev = new IntPtr(-1);	//OPen COM port returned value

		private byte[]			m_RxMessage;
		private int				m_RxIdx;
		/// <summary>
		/// Set by the worker when a reading is parsed and cleared by GetBpReading, so each reading
		/// is handed out at most once.
		/// </summary>
		private volatile bool 	m_NewReadingReady;
		private volatile int	m_Systolic;
		private volatile int	m_Diastolic;
		private volatile BpReadingQuality m_SysQual = BpReadingQuality.ReadingInvalid;
		private volatile BpReadingQuality m_DiaQual = BpReadingQuality.ReadingInvalid;
		private uint READING_TIMEOUT_INTERVAL = 90000;  // 90 secs (Spec calls for 60 secs, but Tango can take up to 89 seconds)

		#endregion

		public TangoThd(int ComPort)
		{
			m_ComPort = ComPort;

			m_RxMessage = new byte[TANGO_MESSAGE_LENGTH];
			m_RxIdx = 0;
			SetBpStatus(AutoBpStatus.NotConnected);

			// The worker thread runs ThreadLoop for the lifetime of this object.
			CreateAndStartThread(ThreadPriority.Normal, new Thread(new ThreadStart(ThreadLoop)));
		}

		private void ThreadLoop()
		{
			m_idComDev = Win32Com.OpenSimpleConnection(m_ComPort, 2400, true, true, Win32Com.Parity.even, 200);
			m_TangoState = TangoState.Idle;

			if (m_idComDev == new IntPtr(-1))
			{
				SetBpStatus(AutoBpStatus.CommunicationError);
			}
			else
			{
				// If the port opened, the status depends on whether the CLRR write succeeds.
				bool success = SendMessage(m_strCLRR);
				if (!success)
				{
					SetBpStatus(AutoBpStatus.CommunicationError);
				}
				else 
				{
					SetBpStatus(AutoBpStatus.Ready);
				}
			}

			// With the port closed, the loop sleeps 200 ms per pass and does nothing else until
			// IsEnding.
			while (!IsEnding)
			{
				if (m_idComDev != new IntPtr(-1))
				{
					if (m_TangoState != TangoState.ReadingBp && m_StartReading)
					{
						StartBpReading();
					}
					
					CheckForNewBpReading();
					
					if (m_StopReading)
					{
						m_StopReading = false;
						StopBpReading();
					}

					// timeout reading
					if (m_TangoState == TangoState.ReadingBp &&
						!m_NewReadingReady &&
						ElapsedTime(m_StartedTime, GetTickCount()) > READING_TIMEOUT_INTERVAL)
					{
						// A reading still pending once the timeout has elapsed since STRT is
						// stopped and the device reported NotConnected. The Error state still lets
						// StartBp request a new reading.
						StopBpReading();
						m_TangoState = TangoState.Error;
						SetBpStatus(AutoBpStatus.NotConnected);
					}
				}
				else // Input Com is already closed
				{
					Thread.Sleep(200);
				}
			}
	
			// Close communication and other stuff.
			if (m_TangoState == TangoState.ReadingBp)
			{
				// A reading still in progress is stopped before ENDD is sent.
				StopBpReading();
			}

			SendMessage(m_strENDD);

			CloseConnection();
		}

		private void StopBpReading()
		{
			m_TangoState = TangoState.Idle;
			SendMessage(m_strSTOP);
		}

		/// <summary>
		/// Clears the flag before sending so one request starts one reading. The purge and the
		/// reset of m_RxIdx discard any stale bytes, so the next 28 bytes are read as a fresh
		/// reply. The timer and Busy status are set only when STRT was written.
		/// </summary>
		private void StartBpReading()
		{
			m_TangoState = TangoState.ReadingBp;
			m_StartReading = false;

			Win32Com.PurgeComm(m_idComDev, Win32Com.PurgeRxClear);

			m_NewReadingReady = false;
			m_RxIdx = 0;

			bool success = SendMessage(m_strSTRT);
			if (success)
			{
				m_StartedTime = GetTickCount();
				SetBpStatus(AutoBpStatus.Busy);
			}
			else
			{
				m_TangoState = TangoState.Error;
			}
		}

		private void CloseConnection()
		{
			if (m_idComDev != new IntPtr(-1))
			{
				Win32Com.SetCommMask(m_idComDev, 0);
				Win32Com.PurgeComm(m_idComDev, Win32Com.PurgeRxClear);
				Win32Com.PurgeComm(m_idComDev, Win32Com.PurgeTxClear);
				Win32Com.CloseHandle(m_idComDev);
				m_idComDev = new IntPtr(-1);
			}
		}

		/// <summary>
		/// Returns false without writing when the port is closed; otherwise returns the WriteFile
		/// result. Bytes written are not checked.
		/// </summary>
		private bool SendMessage(string strMsg)
		{
			if (m_idComDev == new IntPtr(-1))
			{
				return false;
			}

			byte[] OutputBuf = System.Text.Encoding.ASCII.GetBytes(strMsg);

			uint BytesWrote = 0; 

			bool WriteSuccess = Win32Com.WriteFile(m_idComDev,
				OutputBuf,
				(uint)OutputBuf.Length, 
				out BytesWrote, 
				new IntPtr(0)); 

			return WriteSuccess;
		}

		/// <summary>
		/// Accumulates bytes across polls until 28 have arrived, discarding any extra bytes in the
		/// same read. Only a reply starting with "0000" followed by 'T' is parsed; any other
		/// 28-byte message is dropped, and collection restarts.
		/// </summary>
		private void CheckForNewBpReading()
		{
			uint Read = 0;
			byte [] InBuff = new byte[TANGO_MESSAGE_LENGTH];
 
			bool success = Win32Com.ReadFile(m_idComDev, InBuff, (uint)InBuff.Length, out Read, new IntPtr(0));
			if (success)
			{
				if (Read == 0)
					return;
 
				int n = (int)Read;
				for (int i = 0; i < n && m_RxIdx < TANGO_MESSAGE_LENGTH; i++)
				{
					m_RxMessage[m_RxIdx++] = InBuff[i];
				}

				if (m_RxIdx == TANGO_MESSAGE_LENGTH)
				{
					string strMsg = new String(System.Text.Encoding.ASCII.GetChars(m_RxMessage));
					m_RxIdx = 0;

					string typeStr = strMsg.Substring(0, 4); // 28 bytes Tango message or System Info message 
					if (typeStr == "0000" && strMsg[4] == 'T') // 28 bytes Tango message 
					{
						ProcessDataMessage(strMsg);
						m_NewReadingReady = true;
						m_TangoState = TangoState.Idle;
						// Completing a reading also returns the state to Idle, so the timeout no
						// longer applies.
						SetBpStatus(AutoBpStatus.Ready);
					}
				}
			}
		}

		/// <summary>
		/// Each 4-character field is parsed as an integer. For example, "0120" gives 120, and the
		/// quality character before it decides the reported quality.
		/// </summary>
		private void ProcessDataMessage(string str)
		{
			string strSystolic = str.Substring(SYS_IDX, SYS_LEN);
			string strSysQual  = str.Substring(SYS_QUAL_IDX, SYS_QUAL_LEN);
			string strDiastolic = str.Substring(DIA_IDX, DIA_LEN);
			string strDiaQual  = str.Substring(DIA_QUAL_IDX, DIA_QUAL_LEN);

			// A field holding "?" or other non-numeric characters gives 0 with an invalid
			// quality instead of raising here on the worker thread.
			int sys, dia;
			bool sysOk = int.TryParse(strSystolic, out sys);
			bool diaOk = int.TryParse(strDiastolic, out dia);
			m_Systolic = sysOk ? sys : 0;
			m_Diastolic = diaOk ? dia : 0;
			m_SysQual = sysOk ? StringToQuality(strSysQual) : BpReadingQuality.ReadingInvalid;
			m_DiaQual = diaOk ? StringToQuality(strDiaQual) : BpReadingQuality.ReadingInvalid;
		}

		/// <summary>
		/// "0" gives ReadingOk, "!" gives ReadingOverAlarm, and anything else gives ReadingInvalid.
		/// </summary>
		private BpReadingQuality StringToQuality(string strQual)
		{
			BpReadingQuality qual;

			switch (strQual)
			{
				case "0": // valid reading
					qual = BpReadingQuality.ReadingOk;
					break;
				case "!":
					qual = BpReadingQuality.ReadingOverAlarm;
					break;
				case "?":
				default:
					qual = BpReadingQuality.ReadingInvalid;
					break;
			}
			return qual;
		}

		// Public Members
		public override bool StartBp()
		{
			// Refuses a new request while a reading is in progress; otherwise the worker starts
			// one on its next pass.
			if (m_TangoState == TangoState.ReadingBp)
			{
				return false;
			}
			m_StartReading = true;
			return true;
		}

		/// <summary>
		/// Outside a reading the request is ignored.
		/// </summary>
		public override void StopBp()
		{
			// Stop reading?
			if (m_TangoState == TangoState.ReadingBp)
			{
				m_StopReading = true;
			}
		}

		public override bool GetBpReading(ref int Systolic, ref BpReadingQuality SysQual,
										  ref int Diastolic, ref BpReadingQuality DiaQual)
		{
			bool rv = false;

			// Returns true and copies the reading only once per parsed reply; later calls return
			// false until the device sends another.
			if (m_NewReadingReady)
			{
				Systolic = m_Systolic;
				SysQual = m_SysQual;
				Diastolic = m_Diastolic;
				DiaQual = m_DiaQual;
				rv = true;
				m_NewReadingReady = false;
			}
			else
			{
				rv = false;
			}
			return rv;
		}
	}
}
