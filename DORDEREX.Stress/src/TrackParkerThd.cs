/*
 * Runs a background thread that drives a treadmill over a serial port using single-byte command
 * codes, while the public Start, Stop, SetSpeed, SetGrade, AutoStop and AutoCoolDown methods only
 * put command byte arrays on a shared queue under thisLock. The worker thread opens the port,
 * polls belt status until the treadmill answers, then sends queued commands one at a time, each
 * followed by a fixed-length reply that is checked against the expected acknowledgement code. When
 * the queue is empty it queues speed and grade requests about once a second and sends a status
 * request if no command has gone out for 200 ms. Replies to speed and grade requests update the
 * current speed and grade under the same lock.
 */
using System;
using System.Threading;
using System.IO.Ports;
using System.Text;
using System.Collections;

namespace DORDEREX.Stress
{
	internal class TrackParkerThd : TreadmillThd
	{
		public TrackParkerThd(int ComPort, TreadmillType Type) : base(ComPort, Type)
		{
			m_MaxSpeed = 12.0;
			m_MinSpeed = 0.5;

			m_CmdQueue = new Queue();
			// Starting the timer now means the first idle status poll waits a full CommandInterval
			// after construction.
			m_LastCommandSent = ThdBase.GetTickCount();

			// The thread starts inside the constructor, so the limits and the queue must already
			// be set up before this call.
			CreateAndStartThread(ThreadPriority.Normal, new Thread(ThreadLoop));

		}


		/// <summary>
		/// Reads the queue count under thisLock because other threads enqueue while the worker
		/// dequeues.
		/// </summary>
		private bool CmdQueueEmpty()
		{
			bool bEmpty = true;
			lock (thisLock)
			{
				if (m_CmdQueue.Count > 0)
					bEmpty = false;
				else
					bEmpty = true;
			}

			return bEmpty;
		}

		private void ThreadLoop()
		{
			//
			// The comport is exclusive access.
			// It needs to be opened right after it has been created
			// because this threadloop function doesn't
			// start at the same time the constructor is called.
			//
			m_idComDev = Win32Com.OpenSimpleConnection(m_ComPort, 4800, true, true, Win32Com.Parity.none, 100);
			// A handle of -1 means the open failed; the public command methods then refuse to
			// queue anything.
			if (m_idComDev == (IntPtr)(-1))
			{
				m_ComPortFailed = true;
				SetStatus(TreadmillStatus.Com_Port_Error);
			}

			uint LastTime = ThdBase.GetTickCount();
			// Pending commands are still sent before the loop exits.
			while((CmdQueueEmpty() == false) || (IsEnding == false))
			{
				if (m_idComDev == (IntPtr)(-1))
				{
					// With no open port nothing can be sent, so queued commands are dropped once
					// ending is requested.
					if (IsEnding == true)
						break;
					Thread.Sleep(100);
					continue;
				}

				// Until a status request gets an acknowledgement, queued commands stay waiting and
				// the treadmill is polled about once a second.
				if (m_TreadmillResponding == false)
				{
					if (IsEnding == true)
						break;

					SendStatusRequest();
					if (m_TreadmillResponding == false)
						Thread.Sleep(1000);
				}
				else
				{	// Germany 3.2008
					// The speed request and status request will continue to loop until the request
					// queue is empty
					if (CmdQueueEmpty() == false)
					{
						// Always giving priority to the request message
						SendNextMessage();
					}
					else
					{
						LastTime = ThdBase.GetTickCount();
						// Puts a speed request and a grade request on the queue; they are sent on
						// the following passes, ahead of any status poll.
						if (ThdBase.ElapsedTime(m_LastSpeedGradeRequest, LastTime) > SpeedGradeRequestInterval)
						{
							RequestSpeedAndGrade();
							m_LastSpeedGradeRequest = LastTime;
						}

						// m_LastCommandSent is refreshed by every successful exchange, so this
						// status poll only fires after 200 ms without traffic.
						if (ThdBase.ElapsedTime(m_LastCommandSent, LastTime) > CommandInterval)
						{
							SendStatusRequest();
						}

						Thread.Sleep(50);
					}

				}
			}
			// Runs on the worker thread, so the port is closed by the same thread that opened it.
			CloseConnection();
		}

		private void RequestSpeedAndGrade()
		{
			byte[] GradeRequest = new byte[1];
			byte[] SpeedRequest = new byte[1];

			SpeedRequest[0] = Request_Actual_Speed;
			GradeRequest[0] = Request_Actual_Grade;

			lock (thisLock)
			{
				// Both requests are enqueued inside one lock so they stay adjacent in the queue.
				m_CmdQueue.Enqueue(SpeedRequest);
				m_CmdQueue.Enqueue(GradeRequest);
			}
		}
	
		/// <summary>
		/// Returns null rather than throwing when the queue is empty, because another thread may
		/// not have filled it yet.
		/// </summary>
		private byte[] GetNextMessage()
		{
			byte[] TheMsg = null;
			lock (thisLock)
			{
				if (m_CmdQueue.Count > 0)
					TheMsg = (byte[])m_CmdQueue.Dequeue();
			}

			return TheMsg;
		}

		private void SendNextMessage()
		{
			byte[] RequestMsg = GetNextMessage();
			if (RequestMsg == null)
				return;

			if (RequestMsg.Length == 0)
				return;

			int RespLen = 0;
			byte ResponseCode = 0;
			// Looks up the reply code and reply length from the first byte; a command not in the
			// table is discarded without being sent.
			bool Rc = GetResponseAndLength(RequestMsg[0], ref ResponseCode,
				ref RespLen);
			if (Rc == true)
			{
				// The reply buffer is sized from the table, and SendMessage fails unless exactly
				// that many bytes arrive.
				byte[] RespMsg = new byte[RespLen];
				Rc = SendMessage(RequestMsg, ref RespMsg);
				if (Rc == true)
				{
					// Only the first reply byte is compared; an error code such as Illegal_Command
					// arrives in its place and goes to ProcessUnexpectedResponse.
					if (RespMsg[0] == ResponseCode)
					{
						ProcessExpectedResponse(RespMsg);
					}
					else
					{
						ProcessUnexpectedResponse(RequestMsg[0], ResponseCode, RespMsg);
					}  // end else

					m_LastCommandSent = ThdBase.GetTickCount();
				}
				else
				{
					
					// A failed write or short read leaves m_LastCommandSent unchanged, so a status
					// poll follows soon on the idle path.
					SetStatus(TreadmillStatus.Communication_Error);
				}

			// end of rc == true
			}
			else
			{
				String Unk = String.Format("In TrackerParkThd, Unknown command = {0}", RequestMsg[0]);
				
			}


		}

		/// <summary>
		/// Replies to speed and grade requests are the reply code followed by four ASCII digits
		/// with one implied decimal place.
		/// </summary>
		private void ProcessExpectedResponse(byte[] RespMsg)
		{
			if (RespMsg[0] == Current_Belt_Speed || RespMsg[0] == Current_Grade)
			{
				if (RespMsg.Length == 5)
				{
					double Val = (RespMsg[1] - 0x30);				// Germany 3.2008 - Compiler Change
					for (int i = 2; i < 5; i++)
					{
						// Each digit is its ASCII code minus 0x30; for digits '0','1','2','5' Val
						// runs 0, 1, 12, 125, and dividing by ten gives 12.5.
						Val = (Val * 10) + (RespMsg[i] - 0x30); 	// Germany 3.2008 - Compiler Change
					}
					Val = Val / 10.0;

					// Current speed and grade are shared with other threads, so they are written
					// under thisLock.
					lock (thisLock)
					{
						if (RespMsg[0] == Current_Belt_Speed)
						{
							m_CurrentSpeed = Val;
						}
						else
						{
							m_CurrentGrade = Val;
						}
					}
				}  // end if
			}
		}

		private void ProcessUnexpectedResponse(byte Cmd, byte RespCode,
			byte[] Msg)
		{
			// Germany 04.2008 - specific case for the case where the treadmill responds to a request
			// for c status with an illegal command or input data out of range.   
			// There is no major consequence for that case.
			if (Cmd == Request_Belt_Status)                                      
			{
				// These two error codes in reply to a status request return quietly without
				// setting Communication_Error.
				if ((Msg[0] == Illegal_Command) || (Msg[0] == Input_Data_Out_Of_Range))
					return;    
			}

			String Unex = String.Format("Unexpected response: Cmd = 0x{0:X}, Expected Response = 0x{1:X}, Received Response = 0x{2:X}",
				Cmd, RespCode, Msg[0]);
			
			SetStatus(TreadmillStatus.Communication_Error);
		}



		/// <summary>
		/// Maps a command byte to the reply code and reply length that SendNextMessage expects; it
		/// returns false with both outputs zeroed for any other byte.
		/// </summary>
		private bool GetResponseAndLength(byte Cmd, ref byte RespMsg, ref int RespLen)
		{
			bool Ok = true;
			switch(Cmd)
			{
				case Start_Belt_CDS_Enabled:
					RespMsg = Ack_Start_CDS_Enabled;
					RespLen = 1;
				break;

				case Stop_Belt:
					RespMsg = Ack_Stop_Belt;
					RespLen = 1;
					break;

				case Set_Speed:
					RespMsg = Ack_Set_Speed;
					RespLen = 1;
					break;

				case Set_Grade:
					RespMsg = Ack_Set_Grade;
					RespLen = 1;
					break;

				case Auto_Stop:
					RespMsg = Ack_Auto_Stop;
					RespLen = 1;
					break;

				case Auto_Cool_Down:
					RespMsg = Ack_Auto_Cool_Down;
					RespLen = 1;
					break;

				case Request_Belt_Status:
					RespMsg = Ack_Belt_Status;
					// The status reply carries the belt state in its second byte.
					RespLen = 2;
					break;

				case Request_Actual_Speed:
					RespMsg = Current_Belt_Speed;
					RespLen = 5;
					break;

				case Request_Actual_Grade:
					RespMsg = Current_Grade;
					RespLen = 5;
					break;

				default:
					RespMsg = 0;
					RespLen = 0;
					Ok = false;
					break;

			}

			return Ok;
		}

		private void SendStatusRequest()
		{
			byte[] RequestMsg = new byte[1];
			RequestMsg[0] = Request_Belt_Status;

			byte[] ResponseMsg = new byte[2];

			TreadmillStatus OldStatus = Status;
			// Sent directly rather than through the queue, so it also works before the treadmill
			// has responded.
			bool Rc = SendMessage(RequestMsg, ref ResponseMsg);
			if (Rc == true)
			{
				if (ResponseMsg[0] == Ack_Belt_Status)
				{
					SetStatus(TreadmillStatus.Connected);
					m_TreadmillResponding = true;
					// The raw second byte is cast straight to BeltStatus.
					m_BeltStatus = (BeltStatus)ResponseMsg[1];
				}  // end if.
				// The timestamp is refreshed after any complete reply, even one that is not a
				// status acknowledgement.
				m_LastCommandSent = ThdBase.GetTickCount();
			}  // end if ok.
			else
			{
				SetStatus(TreadmillStatus.Disconnected);
			}
		}

		/// <summary>
		/// Resets the handle to -1 afterwards, so a second call does nothing.
		/// </summary>
		private void CloseConnection()
		{
			if (m_idComDev != (IntPtr)(-1))
			{
				// Clears the event mask and both buffers before closing the handle.
				Win32Com.SetCommMask(m_idComDev, 0);
				Win32Com.PurgeComm(m_idComDev, Win32Com.PURGE_RXCLEAR);
				Win32Com.PurgeComm(m_idComDev, Win32Com.PURGE_TXCLEAR);
				Win32Com.CloseHandle(m_idComDev);
				m_idComDev = (IntPtr)(-1);
			}
		}

		/// <summary>
		/// Returning true only means the start command was queued, not that the treadmill
		/// acknowledged it.
		/// </summary>
		public override bool StartTreadmill()
		{

			if (m_ComPortFailed)
				return false;

			byte[] TheCmd = new byte[1];
			TheCmd[0] = Start_Belt_CDS_Enabled;

			lock (thisLock)
			{
				m_CmdQueue.Enqueue(TheCmd);
			}

			return true;
		}

		public override void StopTreadmill()
		{
			if (m_ComPortFailed)
				return;

			byte[] TheCmd = new byte[1];
			TheCmd[0] = Stop_Belt;

			lock (thisLock)
			{
				m_CmdQueue.Enqueue(TheCmd);
			}
		}

		public override void SetSpeed(double SpeedInMph)
		{
			if (m_ComPortFailed)
				return;

			String SpeedMsg = String.Format("SetSpeed = {0}, BeltStatus = {1}", SpeedInMph, m_BeltStatus);

			// Rounds to one decimal place and caps at MaxSpeed.
			m_SpeedSetting = Math.Round(SpeedInMph, 1);
			if (m_SpeedSetting > MaxSpeed)
				m_SpeedSetting = MaxSpeed;

			// When the belt is believed stopped, a start command is queued ahead of the speed
			// command and the local belt state is changed at once, so repeated SetSpeed calls
			// queue only one start.
			if (m_BeltStatus == BeltStatus.BeltStopped)
			{
				m_BeltStatus = BeltStatus.BeltStarted_CDS_Enabled;
				byte[] TheCmd = new byte[1];
				TheCmd[0] = Start_Belt_CDS_Enabled;

				lock (thisLock)
				{
					m_CmdQueue.Enqueue(TheCmd);
				}
			}

			LoadSpeedOrGradeMessage(m_SpeedSetting, Set_Speed);
		}

		private void LoadSpeedOrGradeMessage(double Setting, byte Cmd)
		{
			if ((Cmd != Set_Speed) && (Cmd != Set_Grade))
				return;


			// Formats as three integer digits, a separator and one decimal; for 3.4 the text is
			// "003.4", and bytes 0, 1, 2 and 4 give '0','0','3','4' without the separator.
			String TheString = Setting.ToString("000.0");
			byte[] Digits = Encoding.ASCII.GetBytes(TheString);
			byte[] TheCmd = new byte[5];
			TheCmd[0] = Cmd;
			TheCmd[1] = Digits[0];
			TheCmd[2] = Digits[1];
			TheCmd[3] = Digits[2];
			TheCmd[4] = Digits[4];

			// at least don't try to send .3 or .8 character
			// after the decimal.
			if ((Cmd == Set_Grade) && ((TheCmd[4] != 0x30) 
				&& (TheCmd[4] != 0x35)))
			{
				
				// Grades are sent only in half-percent steps: any tenth other than '0' or '5'
				// becomes '5', so 7.3 is sent as 7.5.
				TheCmd[4] = 0x35;
			}

			lock (thisLock)
			{
				m_CmdQueue.Enqueue(TheCmd);
			}

		}

		public override void SetGrade(double GradeInPercent)
		{
			if (m_ComPortFailed)
				return;

			// Rounds to one decimal place and clamps to the range 0 to MaxGrade.
			m_GradeSetting = Math.Round(GradeInPercent, 1);
			if (m_GradeSetting > MaxGrade)
				m_GradeSetting = MaxGrade;

			if (m_GradeSetting < 0)
				m_GradeSetting = 0;

			LoadSpeedOrGradeMessage(m_GradeSetting, Set_Grade);
		}

		private bool SendMessage(byte[] MsgBytes, ref byte[] RespBytes)
		{
			if (m_idComDev == (IntPtr)(-1))
				return false;

			UInt32 BytesWritten = 0;

			// Clearing the receive buffer first keeps stale bytes from being read as the reply to
			// this command.
			Win32Com.PurgeComm(m_idComDev, Win32Com.PURGE_RXCLEAR);
			bool Rc = Win32Com.WriteFile(m_idComDev, MsgBytes,
				(UInt32)MsgBytes.Length, out BytesWritten, (IntPtr)0);

			// Success needs every byte written; a zero-length reply buffer then means no reply is
			// awaited.
			if (Rc == true && (int)BytesWritten == MsgBytes.Length)
			{
				// The command possibly has no return value.
				if (RespBytes.Length == 0)
					return true;
				UInt32 BytesRead = 0;
				Rc = false;
				// Up to three reads are tried; each reads into the start of the buffer and counts
				// only if it returns the full reply length.
				for (int i = 0; Rc == false && i < 3; i++)
				{
					Rc = Win32Com.ReadFile(m_idComDev, RespBytes, 
						(uint)RespBytes.Length, out BytesRead, (IntPtr)0);

					if (BytesRead < RespBytes.Length)
						Rc = false;

				}
				if (Rc == true && BytesRead == RespBytes.Length)
				{
					return true;
				}
				else
				{
					return false;
				}
			}
			else
			{
				return false;
			}
		}

		public void AutoStop()
		{
			if (m_ComPortFailed)
				return;

			byte[] TheCmd = new byte[1];

			TheCmd[0] = Auto_Stop;

			lock (thisLock)
			{
				m_CmdQueue.Enqueue(TheCmd);
			}
		}

		public void AutoCoolDown()
		{
			if (m_ComPortFailed)
				return;

			byte[] TheCmd = new byte[1];

			TheCmd[0] = Auto_Cool_Down;

			lock (thisLock)
			{
				m_CmdQueue.Enqueue(TheCmd);
			}
		}
		/// <summary>
		/// Idle time in milliseconds after which the worker sends a status request.
		/// </summary>
		private const uint CommandInterval = 200;
		// Request the speed and grade every 1000 msec;
		private const uint SpeedGradeRequestInterval = 1000;

		// Command byte;
		private const byte Start_Belt_CDS_Enabled = 0xA0;  // 160
		private const byte Stop_Belt = 0xA2;               // 162
		private const byte Set_Speed = 0xA3;               // 163
		private const byte Set_Grade = 0xA4;               // 164
		private const byte Auto_Stop = 0xAA;               // 170
		private const byte Auto_Cool_Down = 0XAB;          // 171

		//Response byte
		private const byte Ack_Start_CDS_Enabled = 0xB0;   // 176
		private const byte Ack_Stop_Belt = 0xB2;           // 178
		private const byte Ack_Set_Speed = 0xB3;           // 179
		private const byte Ack_Set_Grade = 0xB4;           // 180
		private const byte Ack_Auto_Stop = 0xBA;           // 186
		private const byte Ack_Auto_Cool_Down = 0XBB;      // 187
		private const byte Input_Data_Out_Of_Range = 0xBE; // 190
		private const byte Illegal_Command = 0xBF;         // 191
		private const byte Request_Belt_Status = 0xC0;     // 192
		private const byte Request_Actual_Speed = 0xC1;    // 193
		private const byte Request_Actual_Grade = 0xC2;    // 194
		private const byte Ack_Belt_Status = 0xD0;         // 208
		private const byte Current_Belt_Speed = 0xD1;      // 209
		private const byte Current_Grade = 0xD2;           // 210

		// Belt status
		private enum BeltStatus : byte
		{
			// Note on this form - C# is case sensitive.
			/// See Treadmill Communications spec
			BeltStopped = 0x31,
			/// <summary>
			/// The belt state value read from the second byte of a status reply.
			/// </summary>
			BeltStarted_CDS_Enabled = 0x32,
		   BeltStarted_CDS_Disabled = 0x33,
		};

		private Queue m_CmdQueue;
					
		/// <summary>
		/// -1 marks the port as not open; every send and close checks for it.
		/// </summary>
		private IntPtr m_idComDev = (IntPtr)(-1);
		/// <summary>
		/// Volatile because the worker thread sets it while caller threads read it.
		/// </summary>
		private volatile bool m_ComPortFailed;
		private BeltStatus m_BeltStatus = BeltStatus.BeltStopped;
	
		private bool m_TreadmillResponding;
		// Last time that the speed or grade request message was sent
		private uint m_LastSpeedGradeRequest;

		// Time that the last command (other than speed or grade request) was sent.
		private uint m_LastCommandSent;

	}

}
