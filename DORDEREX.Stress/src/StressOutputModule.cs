using System;
using System.Runtime.InteropServices;
using System.Threading;
namespace DORDEREX.Stress
{
	// StressOutputModule - active object that outputs stress data to the USB output device
	// The constructor launches a thread loop that continually checks the input buffer and outputs data each sample period
	internal class StressOutputModule : ThdBase
	{
		[DllImport("MDGECGOut.dll")]
		internal static extern IntPtr InitMDGECGOutDev();
		[DllImport("MDGECGOut.dll")]
		internal static extern void CloseECGOutDev(IntPtr hDevice);
		[DllImport("MDGECGOut.dll")]
		internal static extern int WriteECGOutCmd(IntPtr hDevice, byte[] lpOutBuffer, int nOutBytes);
		[DllImport("MDGECGOut.dll")]
		internal static extern int WriteECGOutData(IntPtr hDevice, byte[] lpOutBuffer, int nOutBytes);

		private const int NUM_OUTPUT_BYTES = 8; // Number of bytes output each output frequency cycle
		private const byte CH1_DIG_OUT_MASK = 0x02; // Bit mask for setting the QRS channel 1 output
		private const byte CH2_DIG_OUT_MASK = 0x01; // Bit mask for setting the QRS channel 2 output
		private const int SOM_MAX_OUTPUT_VALUE = 2047;
		private const int SOM_MIN_OUTPUT_VALUE = -2048;
		private const int SOM_COUNTS_PER_VOLT = 410;
		private const int SOM_BPM_PER_VOLT = 60;
		private const int MPH_PER_VOLT = 3;
		private const int KPH_PER_VOLT = 5;
		private const int GRADE_PERCENT_PER_VOLT = 5;
		private const int ERGOMETER_WATTS_PER_VOLT = 200;
		private const int ERGOMETER_RPM_PER_VOLT = 40;

		private const byte ECG_LED_ON = 0x01;
		private const byte ECG_QRS_ON_CH1 = 0x02;
		private const byte ECG_QRS_ON_CH2 = 0x04;
		private const byte ECG_OUT_INIT = 0x08;

		private HardwareSettings m_HardwareSettings;

		private bool m_LearningStarted = false;

		private RtSampleProc m_RtSampleProc;
		private bool m_SomConnected = false;
		private int m_NumWriteFailed = 0;
		private bool m_SomDriverOpen = false;
		private PulseDelayLine m_Ch1Pulse;
		private PulseDelayLine m_Ch2Pulse;
		private bool m_Ch1PulseHigh = false;
		private bool m_Ch2PulseHigh = false;
		private bool WriteSampleComplete = true;
		private EcgSample m_CurrentSample;
		private object ecgLock = new object();
		private bool m_PreviousCh1PulseHigh = false;
		private bool m_PreviousCh2PulseHigh = false;
		private byte[] m_OutBytes;
		private double m_CurHeartRate = 0;
		private double m_CurSpeed = 0;
		private double m_CurGrade = 0;
		private double m_CurWatts = 0;
		private double m_CurRPM = 0;
		private IntPtr m_hUSBHandle = (IntPtr)(-1);
		private byte[] m_CmdByte = new byte[1];

		private const int SampleBufferLen = 1024;
		private EcgSample[] m_EcgSamples = new EcgSample[SampleBufferLen];
		private int m_HeadIdx = 0;
		private int m_TailIdx = 0;
		private UsbThreadMonitor m_usbProc = null;
		private int AnChIdx;
		private int SampleCount;
		private int SkipSamples;
		public StressOutputModule(HardwareSettings Hws)
		{
			WriteSampleComplete = true;
			m_HardwareSettings = Hws;
			m_RtSampleProc = new RtSampleProc();
			// Pulse width and delay for each channel come from the hardware settings and are fixed
			// for the life of the module.
			m_Ch1Pulse = new PulseDelayLine(m_HardwareSettings.GetDigChannelPulseWidth(0),
										  m_HardwareSettings.GetDigChannelDelay(0));
			m_Ch2Pulse = new PulseDelayLine(m_HardwareSettings.GetDigChannelPulseWidth(1),
										  m_HardwareSettings.GetDigChannelDelay(1));
			m_CurrentSample = new EcgSample(0, 0, 0, 0, 0, 0, 0, 0, 0);
			// Holds the analog words for the batched samples sent by WriteSampleToDevice.
			m_OutBytes = new byte[8 * 8];
			CreateAndStartThread( ThreadPriority.Normal, new Thread(new ThreadStart(ThreadLoop)) );
		}

		/**
		* `OpenStressOutputModule` - open the output module and store the handle to the driver
		* sets `m_SomDriverOpen` to true or false and, when open, `m_NumWriteFailed` to 0;
		*/
		private	void OpenStressOutputModule()
		{
			try
			{
				m_hUSBHandle = InitMDGECGOutDev();
				// The native call signals failure with a handle of -1.
				if( m_hUSBHandle == (IntPtr) (-1) )
				{
					m_SomDriverOpen = false;
				}
				else
				{
					m_SomDriverOpen = true;
				}
			}
			catch (System.DllNotFoundException)
			{
				m_hUSBHandle = (IntPtr)(-1);
				m_SomDriverOpen = false;
			}
			catch (System.Exception) 
			{
				m_hUSBHandle = (IntPtr)(-1);
				m_SomDriverOpen = false;
			}
			// After a reopen, the LED is lit again and the batch and failure counters are reset,
			// so a partial batch from before the dropout is not sent.
			if( m_SomDriverOpen )
			{
				m_CmdByte[0] = ECG_LED_ON;
				WriteECGOutCmd(m_hUSBHandle, m_CmdByte, 1);
				WriteSampleComplete = true;
				m_NumWriteFailed = 0;
				SampleCount = 0;
				AnChIdx = 0;
			}
		}

		/**
		* `SetExerciseLevel` - set exercise level for use in converting to processed chs
		* @param CurSpeed - speed in miles 
		* @param CurGrade - grade in percent
		* @param CurWatts - ergometer watts
		* @param CurRPM - ergometer rpm
		*/
		public void SetExerciseLevel(double CurSpeed, double CurGrade, double CurWatts, double CurRPM)
		{
			lock (thisLock)
			{
				m_CurSpeed = CurSpeed;
				m_CurGrade = CurGrade;
				m_CurWatts = CurWatts;
				m_CurRPM = CurRPM;
			}			
		}

		/**
		* `SetCurHeartRate` - set heart rate for use in converting to processed chs
		* @param CurHeartRate - HR in bpm
		* @returns
		*/
		public void SetCurHeartRate(double CurHeartRate)
		{
			lock (thisLock)
			{
				m_CurHeartRate = CurHeartRate;
			}
		}

		/**
		* `CurHeartRate` - property that returns the value of CurHeartRate in a thread-safe way.
		*/
		private double CurHeartRate
		{
			get
			{
				double result;
				lock (thisLock)
				{
					result = m_CurHeartRate;
				}
				return result;
			}
		}

		/**
		* `CurSpeed` - property that returns the value of CurSpeed in a thread-safe way.
		*/
		private double CurSpeed
		{
			get
			{
				double result;
				lock (thisLock)
				{
					result = m_CurSpeed;
				}
				return result;
			}
		}

		/**
		* `CurGrade` - property that returns the value of CurGrade in a thread-safe way.
		*/
		private double CurGrade
		{
			get
			{
				double result;
				lock (thisLock)
				{
					result = m_CurGrade;
				}
				return result;
			}
		}

		/**
		* `CurWatts` - property that returns the value of CurWatts in a thread-safe way.
		*/
		private double CurWatts
		{
			get
			{
				double result;
				lock (thisLock)
				{
					result = m_CurWatts;
				}
				return result;
			}
		}

		/**
		* `CurRPM` - property that returns the value of CurRPM in a thread-safe way.
		*/
		private double CurRPM
		{
			get
			{
				double result;
				lock (thisLock)
				{
					result = m_CurRPM;
				}
				return result;
			}
		}

		/**
		* `ProcessByte` - main routine for processing bytes from the RT signal.
		* @param c - the byte
		* @details calls `RtSampleProc.ProcessByte` to convert bytes to ints.
		* On every second new sample, gets the current sample and writes it to our ecg buffer.
		* If `LearningStarted` is zero, force the QRS pulse to zero. Otherwise call PulseState 
		* on the pulse delay lines to get the QRS pulse.
		*/
		public void ProcessByte(byte c)
		{
			bool bLearningStarted = LearningStarted;
			bool bNewSample = false;
			bool bProcessingRT = true;
			bool bQrsPulse = m_RtSampleProc.ProcessByte(c, ref bNewSample, bLearningStarted, bProcessingRT);
			bool bCh1Pulse = false, bCh2Pulse = false;
			// The pulse delay lines advance only on new samples, so their width and delay are
			// counted in input samples and not in bytes.
			if (bLearningStarted)
			{
				if( bNewSample )
				{
					bCh1Pulse = m_Ch1Pulse.PulseState(bQrsPulse);
					bCh2Pulse = m_Ch2Pulse.PulseState(bQrsPulse);
					m_Ch1PulseHigh = bCh1Pulse;
					m_Ch2PulseHigh = bCh2Pulse;
				}
			}
			else
			{
				// Reset QRS pulses
				m_Ch1PulseHigh = false;
				m_Ch2PulseHigh = false;
			}

			if( bNewSample )
			{
				//Decimate Stress to match ECG output rate 
				if (SkipSamples < 1)
				{
					SkipSamples++;
					return;
				}
				else
				{
					SkipSamples = 0;
				}

				EcgSample AcquiredSample = m_RtSampleProc.GetCurrentSample();
				WriteSample(AcquiredSample);
				// Yields the processor to the output thread after queuing a sample.
				Thread.Sleep(0);
			}

		}

		/**
		* `WriteSampleToDevice` - write a sample to the SOM output device
		* @param none
		* @returns none
		* @details Converts to analog units and writes data to the USB output device.
		*/
		private void WriteSampleToDevice()
		{
			int nTemp, ChanIdx, Result;
			Int16 actualCh;

			if (!m_SomDriverOpen)
			{
				return;
			}

			// This flag keeps a second write from starting while one is in progress. It is set
			// again at the end of every completed pass.
			if (!WriteSampleComplete)
			{
				return;
			}
			else
			{
				WriteSampleComplete = false;
			}


			// Write out analog chs
			for( ChanIdx = 0; ChanIdx < m_HardwareSettings.NumAnalogOutputs; ChanIdx++ )
			{
				actualCh = GetAnalogChannel(ChanIdx);
				// Inverts the sample so a positive input gives a lower code. With the offset
				// below, 0 becomes 2048, +2047 becomes 1 and -2048 becomes 4096.
				nTemp = -actualCh;

				// Adds 2048 to shift the signed range -2048..2047 into the unsigned 12-bit range
				// the device expects.
				nTemp += SOM_MAX_OUTPUT_VALUE + 1;	// Convert from signed to unsigned
				// Only -2048 can reach 4096 here, and 4096 would spill into the channel bits if it
				// were not clipped.
				if (nTemp > 4095) nTemp = 4095;		// Clip
								
				nTemp = nTemp & 0x0FFF;				// Leave the 12 low bits as data bits
				// The two top bits select the channel, so only channels 0 to 3 can be addressed.
				// For channel 1 with data 2048, the word is 0x4000|0x2000|0x800 = 0x6800.
				nTemp = nTemp | (ChanIdx << 14);	// Set the two highest bits to ChanIdx
				nTemp = nTemp | 0x00002000;			// Set bit 13 to 1. Required.
				
				// AnChIdx is not reset per sample, so each sample's channel words follow the
				// previous sample's in m_OutBytes until a batch is sent.
				m_OutBytes[AnChIdx++] = System.Convert.ToByte(((nTemp >> 8)&0x00FF));
				m_OutBytes[AnChIdx++] = System.Convert.ToByte((nTemp&0x00FF));		
			}

			// A command is sent only when a pulse level changes, which keeps the command traffic
			// to one write per edge.
			if (m_PreviousCh1PulseHigh != m_Ch1PulseHigh || m_PreviousCh2PulseHigh != m_Ch2PulseHigh)
			{
				if (m_Ch1PulseHigh)
				{
					m_CmdByte[0] = ECG_QRS_ON_CH1;
				}
				else
				{
					m_CmdByte[0] = 0;
				}

				if (m_Ch1PulseHigh)
				{
					m_CmdByte[0] |= ECG_LED_ON;
				}
				if (m_Ch2PulseHigh)
				{
					m_CmdByte[0] |= ECG_QRS_ON_CH2;
				}
				WriteECGOutCmd(m_hUSBHandle, m_CmdByte, 1);
				m_PreviousCh1PulseHigh = m_Ch1PulseHigh;
				m_PreviousCh2PulseHigh = m_Ch2PulseHigh;
			}

			// Three samples are gathered and then sent in one data write of 3 * 8 = 24 bytes. The
			// buffer index and the count restart after every attempt, whether it succeeded or
			// failed.
			SampleCount++;
			Result = 0;
			if (SampleCount >= 3)
			{
				Result = WriteECGOutData(m_hUSBHandle, m_OutBytes, NUM_OUTPUT_BYTES * 3);
				// A zero result closes the handle and clears m_SomConnected. The thread loop then
				// reopens the device on its next pass.
				if (Result == 0)
				{
					m_NumWriteFailed++;
					if (m_NumWriteFailed > 0)
					{
						CloseECGOutDev(m_hUSBHandle);
						m_SomDriverOpen = false;
						lock (thisLock) { m_SomConnected = false; }
						m_hUSBHandle = (IntPtr)(-1);
					}
				}
				else
				{
					lock (thisLock) { m_SomConnected = true; }
					m_NumWriteFailed = 0;
				}
				AnChIdx = 0;
				SampleCount = 0;
			}
			WriteSampleComplete = true;
		}

		/**
		* `CheckSOMConnected` - check connection status of the SOM output device
		* @returns `true` if the module is connected and/or is exiting, `false` otherwise
		*/
		public bool CheckSOMConnected()
		{
			// While shutting down, this reports connected, so callers do not raise a disconnect
			// alert during exit.
			if (IsEnding) return true;
			bool someConnected;
			lock (thisLock) { someConnected = m_SomConnected; }
			return someConnected;
		}

		/**
		* `SetOutputsToZero` - sets all the outputs to zero
		* @returns
		* @details Sets all the analog ECG outputs to mid scale.
		* Also sets the digital outputs low.
		*/
		private void SetOutputsToZero()
		{
			int nTemp;
			int Result;
			int j = 0;
			if (!m_SomDriverOpen)
			{
				return;
			}
			for (int Chan = 0; Chan < m_HardwareSettings.NumAnalogOutputs; Chan++)
			{
				// A code of 2047 sits at mid scale in the 0..4095 range, so every analog output
				// reads about zero volts.
				nTemp = SOM_MAX_OUTPUT_VALUE;
				nTemp = nTemp & 0x0FFF;				// Leave the 12 low bits as data bits
				nTemp = nTemp | (Chan << 14);		// Set the two highest bits to outputChannel
				nTemp = nTemp | 0x00002000;			// Set bit 13 to 1. Required.
				m_OutBytes[j++] = System.Convert.ToByte(((nTemp >> 8) & 0x00FF));
				m_OutBytes[j++] = System.Convert.ToByte((nTemp & 0x00FF));
			}
			// Only 8 bytes are sent, which is one frame of up to four channels.
			Result = WriteECGOutData(m_hUSBHandle, m_OutBytes, 8);
			m_CmdByte[0] = 0;
			// A command byte of zero drives both QRS outputs and the LED low.
			WriteECGOutCmd(m_hUSBHandle, m_CmdByte, 1);
		}

		/**
		* `Ch1PulseHigh` - projected conduct wave channel's QRS pulse
		* @returns boolean value of the channel's delayed QRS event
		*/
		public bool Ch1PulseHigh()
		{
			return m_Ch1PulseHigh;			
		}

		/**
		* `GetAnalogChannel` - gets a specified digital-to-analog channel
		* @returns A short represeneting the specified analog channel
		*/
		private Int16 GetAnalogChannel(int ChIdx)
		{
			Int16 nTemp = 0;
			AnalogOutputType ChTyp = m_HardwareSettings.GetAnalogChType(ChIdx);
			// This range test depends on LeadI through LeadV6 being contiguous in
			// AnalogOutputType.
			if ((int)ChTyp >= (int)AnalogOutputType.LeadI && ChTyp <= AnalogOutputType.LeadV6)
			{
				nTemp = GetEcgLead(ChTyp);
			}
			else
			{
				switch (ChTyp)
				{
					case AnalogOutputType.HeartRate:
						// Scales heart rate to output counts. At 410 counts per volt and 60 bpm
						// per volt, 120 bpm gives 120 * 410 / 60 = 820 counts, about 2 V.
						nTemp = System.Convert.ToInt16(m_CurHeartRate * SOM_COUNTS_PER_VOLT / SOM_BPM_PER_VOLT);
						break;
					case AnalogOutputType.TreadmillSpeed:
						// At 3 mph per volt, 6 mph gives 6 * 410 / 3 = 820 counts.
						nTemp = System.Convert.ToInt16(CurSpeed * SOM_COUNTS_PER_VOLT / MPH_PER_VOLT);
						break;
					case AnalogOutputType.TreadmillGrade:
						// At 5 percent grade per volt, 10 percent gives 10 * 410 / 5 = 820 counts.
						nTemp = System.Convert.ToInt16(CurGrade * SOM_COUNTS_PER_VOLT / GRADE_PERCENT_PER_VOLT);
						break;
					case AnalogOutputType.ErgometerWatts:
						// At 200 W per volt, 100 W gives 100 * 410 / 200 = 205 counts.
						nTemp = System.Convert.ToInt16(CurWatts * SOM_COUNTS_PER_VOLT / ERGOMETER_WATTS_PER_VOLT);
						break;
					case AnalogOutputType.ErgometerRPM:
						// At 40 rpm per volt, 60 rpm gives 60 * 410 / 40 = 615 counts.
						nTemp = System.Convert.ToInt16(CurRPM * SOM_COUNTS_PER_VOLT / ERGOMETER_RPM_PER_VOLT);
						break;
				}
			}

			// Clamps the value to the signed 12-bit range, so the conversion in
			// WriteSampleToDevice never sees a value wider than 12 bits.
			if (nTemp > SOM_MAX_OUTPUT_VALUE)
			{
				nTemp = SOM_MAX_OUTPUT_VALUE;
			}
			else if (nTemp < SOM_MIN_OUTPUT_VALUE)
			{
				nTemp = SOM_MIN_OUTPUT_VALUE;
			}

			return nTemp;
		}

		/**
		* `GetEcgLead` - gets an ECG lead for the specified AnalogOutputType
		* @return A short representing the lead for the specified output type.
		*/
		private Int16 GetEcgLead(AnalogOutputType Aot)
		{
			Int16 ret = 0;
			switch (Aot)
			{
				case AnalogOutputType.LeadI:
					ret = m_CurrentSample.I;
					break;
				case AnalogOutputType.LeadII:
					ret = m_CurrentSample.II;
					break;
				case AnalogOutputType.LeadV1:
					ret = m_CurrentSample.V1;
					break;
				case AnalogOutputType.LeadV2:
					ret = m_CurrentSample.V2;
					break;
				case AnalogOutputType.LeadV3:
					ret = m_CurrentSample.V3;
					break;
				case AnalogOutputType.LeadV4:
					ret = m_CurrentSample.V4;
					break;
				case AnalogOutputType.LeadV5:
					ret = m_CurrentSample.V5;
					break;
				case AnalogOutputType.LeadV6:
					ret = m_CurrentSample.V6;
					break;
				// A type outside the lead cases falls back to V5.
				default: ret = m_CurrentSample.V5; break;
			}
			return ret;
		}

		/**
		* `LearningStarted` - whether or not learning has started.
		*/
		public bool LearningStarted
		{
			get
			{
				bool ret;
				lock (thisLock) { ret = m_LearningStarted; }
				return ret;
			}
			set
			{
				lock (thisLock) { m_LearningStarted = value; }
			}
		}

		/**
		* `CloseDevice` - closes the SOM device interface.
		* @details Also set all outputs to zero.
		*/
		private void CloseDevice()
		{
			if (m_SomDriverOpen)
			{
				SetOutputsToZero();
				CloseECGOutDev(m_hUSBHandle);
				m_SomDriverOpen = false;
				lock (thisLock){m_SomConnected = false;}
				m_hUSBHandle = (IntPtr) (-1);
			}
		}

		/**
		* `ThreadLoop` - open the driver and loop until the application ends, outputting data at sample frequency
		* @details Sets all outputs to zero.
		*/
		private void ThreadLoop()
		{
			try
			{
				m_hUSBHandle = InitMDGECGOutDev();
				if( m_hUSBHandle == (IntPtr) (-1) )
				{
					m_SomDriverOpen = false;
				}
				else
				{
					m_SomDriverOpen = true;
				}
			}
			catch (System.DllNotFoundException)
			{
				m_hUSBHandle = (IntPtr)(-1);
				m_SomDriverOpen = false;
			}
			catch (System.Exception) 
			{
				m_hUSBHandle = (IntPtr)(-1);
				m_SomDriverOpen = false;
			}
			// The initial connection state comes from whether the handle opened, since no write
			// has been attempted yet.
			lock (thisLock) { m_SomConnected = m_SomDriverOpen; }
			if( ! m_SomConnected )
			{
				GenFunc.ShowErrorMessage("SomNotConnected");
			}
			else
			{
				m_CmdByte[0] = ECG_LED_ON;
				WriteECGOutCmd(m_hUSBHandle, m_CmdByte, 1);
				// Gives the device a pause after the LED command before data starts flowing.
				Thread.Sleep(100);
			}
			
			m_usbProc = new UsbThreadMonitor();

			while (!IsEnding)
			{
				m_usbProc.FeedWatchdog();
					// Drains every queued sample before checking the connection, feeding the
					// watchdog after each write.
					bool itemsRemain = true;
					while (itemsRemain && !IsEnding)
					{
						itemsRemain = ReadSample();
						if (itemsRemain)
						{
							WriteSampleToDevice();
							m_usbProc.FeedWatchdog();
						}
					}
					// While disconnected, the loop retries opening the device every 100 ms. Any
					// samples queued meanwhile are discarded by WriteSampleToDevice until the
					// device reopens.
					if (!m_SomConnected)
					{
						if (!m_SomDriverOpen)
						{
							OpenStressOutputModule();
						}
						Thread.Sleep(100);
					}
					else
					{
						Thread.Sleep(0);
                    }
			}
            m_usbProc.StopMonitoring();
			// Runs on the worker thread after the loop exits, so outputs are zeroed before the
			// handle is closed.
			CloseDevice();
		}

		/**
		* `WriteSample` - writes a sample to the sample buffer for later processing.
		*/
		private void WriteSample(EcgSample Sample)
		{
			lock (ecgLock)
			{
				// The ring buffer keeps one slot empty so that head equal to tail always means
				// empty. That leaves 1023 usable entries.
				m_EcgSamples[m_TailIdx++] = Sample;
				if (m_TailIdx >= SampleBufferLen)
				{
					m_TailIdx = 0;
				}
				// On overrun the oldest sample is dropped by advancing the head. The newest data
				// always wins.
				if (m_TailIdx == m_HeadIdx)
				{
					// Overrun
					m_HeadIdx++;
					if (m_HeadIdx >= SampleBufferLen)
					{
						m_HeadIdx = 0;
					}
				}
			}	
		}

		/**
		* `ReadSample` - read the next Sample from the buffer
		* @returns true if the sample is valid, and false otherwise
		*/
		private bool ReadSample()
		{
			bool done = true;
			lock (ecgLock)
			{
				// Head equal to tail means there is nothing to read. The caller then stops
				// draining the buffer.
				if (m_HeadIdx == m_TailIdx)
				{
					// List is empty
					done = false;
				}
				else
				{
					// The sample is copied into m_CurrentSample, which GetEcgLead reads during the
					// write that follows.
					m_CurrentSample = m_EcgSamples[m_HeadIdx++];
					if (m_HeadIdx >= SampleBufferLen)
					{
						m_HeadIdx = 0;
					}
				}
			}
			return done;
		}
		public bool CheckSOMAlerted()
		{
			// Returns false until the thread loop has created the monitor.
			if (m_usbProc == null) return false;
			return m_usbProc.IsAlerted;
		}
	} //class
}
