/*
 * Runs the live side of an exercise test: a background thread reads ECG samples from a demo or USB
 * source, blanks channels for electrodes that are off, filters them, and passes each one to the
 * real-time ECG processor, the strip display, the freeze buffer and, after hookup, the full
 * disclosure file. New average beats and lead-off changes are handed to the UI thread through
 * BeginInvoke, where they update the beat displays, the ST and HR trend charts and the report. A
 * one-second UI timer advances the phase and stage clocks, saves per-second trend data, polls
 * devices and moves the test through stages and recovery. Heart rate, VE count and the reconnect
 * flag pass between the two threads through properties guarded by thisLock. Status and error
 * strings feed one message bar that shows the most urgent text with a severity color.
 */
using System;
using System.Drawing;
using System.Windows.Forms;
using System.Threading;
using Microsoft.Win32;
using C1.Win.C1Chart;

namespace DORDEREX.Stress
{
	internal partial class StressRtForm : Form
	{

		/// <summary>
		/// ProcAvgBeatDelegate and StringParamDelegate carry data from the sampling thread into the
		/// BeginInvoke calls below.
		/// </summary>
		delegate void PrintPageDelegate(string PageText, int LinesPerPage, bool ControlChars, bool FormFeed);
		delegate void ProcAvgBeatDelegate(AvgBeat Ab);

		delegate void StringParamDelegate(string Message);
		delegate void SomWdErrorDelegate();
		delegate void EcgErrorDelegate();
		delegate void DeviceTypeErrorDelegate(IQmarkDeviceType strDeviceType);
		delegate void NoPrinterDelegate();
		delegate void PhaseStageDelegate(PhaseType Phase, int PhaseSeconds, string strStage, int StageSeconds);

		/// <summary>
		/// Loops on the worker thread started by SetupSampling until m_ThdBase reports it is
		/// ending. If the processor DLL cannot be loaded, m_RtEcgProc stays null and each processor
		/// call below is skipped, so samples are still drawn and recorded but no beats or heart
		/// rate are produced.
		/// </summary>
		private void ThreadLoop()
		{
			try
			{
				// The processor is given the mains line frequency and the user ST measurement
				// interval before any sample reaches it.
				m_RtEcgProc = new RtEcgProc();
				m_RtEcgProc.LineFrequency = (Int16) m_IQmarkStress.CommonConfig.LineFrequency;
				m_RtEcgProc.UserStMeasPt = Convert.ToInt16(m_CurrentProfile.StSettings.UserDefinedInterval);
			}
			catch(DllNotFoundException e)
			{
				MessageBox.Show("Error: DORDEREXStar.dll not found. Exception = " + e.ToString());
				m_RtEcgProc = null;
			}

			m_LeadOffDetect = new LeadOffDetect();
			EcgSample Sample = new EcgSample();

			bool bGotSample = true;
			// Counts processed samples; each time it reaches MAX_WATTS, heart rate and VE per
			// minute are copied out of the processor.
			int CurrentWatt = 0;

			Int16 Hr = 0;
			Int16 VePerMin = 0;

			// One full disclosure writer serves the whole run of the thread and is closed by
			// EndThread after the loop exits.
			FullDisclosureFile fdf = new FullDisclosureFile(m_strFullDisclosureFile);

			while (!m_ThdBase.IsEnding)
			{
				// After a reconnect, the processor and the lead-off detector restart and the
				// sample counter resets, so state from before the disconnect is not mixed with new
				// data.
				if (EcgModuleReconnected == true)
				{
					CurrentWatt = 0;
					EcgModuleReconnected = false;
					if (m_RtEcgProc != null) m_RtEcgProc.RestartProcessing();
					m_LeadOffDetect.ResetElectrodeLeadStatus();
				}
				bGotSample = true;

			   // Drains every sample that is waiting; once ReadSample returns false, the outer
			   // loop sleeps 4 ms before polling again.
			   while (bGotSample && !m_ThdBase.IsEnding)
				{
					bGotSample = m_RtSerialThd.ReadSample(ref Sample);
					if (bGotSample)
					{
						// The flag is cleared here and ClearEcgErrors is queued on the UI thread,
						// so each clear request updates the display once.
						if (EcgErrorsCleared == true)
						{
							EcgErrorsCleared = false;
							BeginInvoke(new SimpleCallBack(ClearEcgErrors));
						}
						m_EcgModuleWasResponding = true;
	                    // Lead-off blanking happens before filtering, so zeroed channels also pass
	                    // through the filters.
	                    DoElectrodeOffProcessing(ref Sample);

						// ApplyMuscleFilter puts the filtered sample into m_EcgSamples and returns
						// how many are there; every branch shown returns 1.
						int NumSamples = ApplyMuscleFilter(Sample);
						for (int iSample = 0; iSample < NumSamples; iSample++)
						{
							// Sample is reassigned from the buffer so the steps below work on the
							// filtered copy.
							Sample = m_EcgSamples[iSample];

							if (m_RtEcgProc != null) ProcessSample(ref Sample, m_RtEcgProc);
							RtEcgCtrl.DrawSample(Sample);
							m_FreezeCtrl.AddSample(Sample);
							m_FreezeCtrl.SetPhaseStageInfo(m_strPhaseName, m_CurrentPhase, m_PhaseSeconds, m_strStageName, m_CurrentStage, m_StageSeconds);

							if (m_CurrentPhase != PhaseType.PreExercise)  // Don't save PreExercise (HookUp) ecg data
								fdf.WriteEcgSample(Sample);

							// When the counter reaches MAX_WATTS, the heart rate and VE values are
							// published through the locked properties for the one-second timer,
							// along with the current status bits. With no processor, Hr and
							// VePerMin keep their previous values, starting at 0.
							CurrentWatt++;
							if (CurrentWatt >= MAX_WATTS)
							{
								CurrentWatt = 0;
								if (m_RtEcgProc != null) m_RtEcgProc.GetHrInfo(ref Hr, ref VePerMin);
                                CurrentHr = Hr;
                                CurrentVePerMin = VePerMin;
								m_CurEcgStatusBits = Sample.StatBits;
							}
						} // for (int iSample = 0; iSample < NumSamples



					} // if (bGotSample
				}

				Thread.Sleep(4);
 			}



			// Shutdown order: the processor ends, its reference is dropped, then the disclosure
			// writer is closed.
			if (m_RtEcgProc != null) m_RtEcgProc.EndProcessing();
			m_RtEcgProc = null;
            fdf.EndThread(0);
		}

		/// <summary>
		/// Runs under thisLock. Each of the eight stored channels goes through its own filter
		/// objects: one stage for the 40 Hz setting, two cascaded stages for the 20 Hz setting, and
		/// none otherwise. The filters keep per-channel state, so an index must always use the
		/// filter at that same index. Convert.ToInt16 rounds half to even and throws
		/// OverflowException outside the Int16 range.
		/// </summary>
		int ApplyMuscleFilter(EcgSample Sample)
		{
			int NumSamples = 0;
            
			lock(thisLock)
			{
				if (m_MuscleFilter == MuscleFilter.FortyHzFilter)
				{
					// The loop test decrements first, so i runs from 7 down to 0, eight passes in
					// all.
					for (int i = 8; --i >= 0; )
					{
						double dVal = (double)Sample.GetStoredSampleFromIdx(i);
						dVal = m_LpFilters40BH[i].DoFilter(dVal);
						Sample.SetStoredSampleFromIdx(Convert.ToInt16(dVal), i);
					}
					m_EcgSamples[0] = Sample;
					NumSamples = 1;
				}
				else if (m_MuscleFilter == MuscleFilter.TwentyHzFilter)
				{
					for (int i = 8; --i >= 0; )
					{
						double dVal = (double)Sample.GetStoredSampleFromIdx(i);
						dVal = m_LpFilters32Hanning[i].DoFilter(dVal);
						dVal = m_LpFilters285[i].DoFilter(dVal);
						Sample.SetStoredSampleFromIdx(Convert.ToInt16(dVal), i);
					}
					m_EcgSamples[0] = Sample;
					NumSamples = 1;
				}
				else
				{
					m_EcgSamples[0] = Sample;
					NumSamples = 1;
				}
			}

			return NumSamples;
		}

		/// <summary>
		/// Applies any pending reference-point change, then the optional drift high-pass pair on
		/// each channel, then hands the sample to the processor while m_ProcessEcg is set. A
		/// finished average beat is posted to ProcNewAvgBeat on the UI thread.
		/// </summary>
		void ProcessSample(ref EcgSample Sample, RtEcgProc RtProc)
		{
			bool bNewAvgBeat = false;
			AvgBeat Ab;

			// Offset changes are applied between samples, and the flag is cleared so each change
			// is sent once.
			if (m_RefPtsChanged == true)
			{
				RtProc.IsoPtOffset = m_IsoPtOffset;
				RtProc.JPtOffset = m_JPtOffset;
				m_RefPtsChanged = false;
			}

			for (int i = 8; --i >= 0; )
			{
				double dVal = (double)Sample.GetStoredSampleFromIdx(i);

				if (DriftCheck.Checked == true)
				{
					// The two high-pass stages are cascaded per channel, and each index keeps its
					// own filter state.
					dVal = m_HpFilters[i].DoFilter(dVal);
					dVal = m_HpFilters2[i].DoFilter(dVal);
				}
				Sample.SetStoredSampleFromIdx(Convert.ToInt16(dVal), i);
			}

			if (m_ProcessEcg == true)
			{
				// ProcessRawSample reports a completed average beat through bNewAvgBeat.
				// BeginInvoke does not wait, so the sampling thread carries on while the UI
				// handles the beat.
				RtProc.ProcessRawSample(ref Sample, ref bNewAvgBeat);
				if (bNewAvgBeat == true)
				{
					Ab = RtProc.GetAverageBeat();
					if (Ab != null)
					{
						object[] args = { Ab };
						BeginInvoke(new ProcAvgBeatDelegate(ProcNewAvgBeat), args);
					}
				}
			}
		}

		/// <summary>
		/// Caps both clocks at 32000 before converting to Int16 (maximum 32767), so the conversion
		/// cannot overflow; for example, 40000 s is stored as 32000. The cap is written back to the
		/// fields, so the running counters also stay at 32000.
		/// </summary>
		void SetPhaseAndStage(PhaseStageData Pas)
		{
			Pas.Phase = m_CurrentPhase;

			if (m_PhaseSeconds > 32000) m_PhaseSeconds = 32000;
			if (m_StageSeconds > 32000) m_StageSeconds = 32000;

			Pas.PhaseTime = Convert.ToInt16(m_PhaseSeconds);
			Pas.Stage = m_strStageName;
			Pas.StageTime = Convert.ToInt16(m_StageSeconds);
		}

		/// <summary>
		/// Builds the level subtype for the test type: treadmill uses speed, grade and METs,
		/// ergometer uses watts and METs, pharmacological uses dose. Any other type gets a base
		/// ExerciseLevel.
		/// </summary>
		ExerciseLevel GetExerciseLevel()
		{
			ExerciseLevel El = null;

			switch (m_CurrentProfile.TestType)
			{
				case TestType.Treadmill:
					El = new TreadmillLevel(Convert.ToSingle(m_CurSpeed), Convert.ToSingle(m_CurGrade), (float) m_CurrentMets);
					break;
				case TestType.Ergometer:
					El = new ErgoLevel(Convert.ToInt16(m_CurWatts), (float) m_CurrentMets);
					break;
				case TestType.Pharmacological:
					El = new PharmLevel(Convert.ToSingle(m_CurDose));
					break;
				default:	// Just in case; should never happen
					El = new ExerciseLevel();
					break;
			}

			return El;
		}

		/// <summary>
		/// Runs on the UI thread. The first beat ever (m_AvgBeat still null) ends hookup: it moves
		/// to the next phase, enables the stage display and buttons, zeroes the phase clock and
		/// starts the first stage. While updates are enabled, each beat is stamped with phase,
		/// stage, level, heart rate and reference offsets and pushed to every beat display. Outside
		/// pre-exercise it also feeds the trend charts and the report.
		/// </summary>
		void ProcNewAvgBeat(AvgBeat Ab)
		{
			if (m_AvgBeat == null)	// First time we've been here
			{
				m_AvgBeat = Ab;
				m_CurrentPhase = NextPhase(); 
				SetupButtonsForCurrentPhase();
				TopBar.EnableStageDisplay(true);
				m_StageDisplayEnabled = true;
				AdjustST.Enabled = true;
				StageUp.Enabled = true;
				Print.Enabled = true;
				m_PhaseSeconds = 0;
				TopBar.ElapsedPhaseTime = m_PhaseSeconds;
				SetPhaseNameDisplay();
				OnPreExerciseStageUp();
			}

			if (m_EnableAvgBeatUpdate == true)
			{
				int i;
				m_AvgBeat = Ab;

				// Update the phase and stage info
				SetPhaseAndStage(Ab.PhaseAndStage);
				Ab.ExerciseLevel = GetExerciseLevel();
				Ab.HR = m_CurrentHr;

				Ab.IsoPtOffset = m_IsoPtOffset;
				Ab.JPtOffset = m_JPtOffset;

				AvgBeat0.SetCurrentAvgBeat(Ab);
				for (i = 0; i < m_AvgDisplays.Length; i++)
				{
					m_AvgDisplays[i].SetCurrentAvgBeat(Ab);
				}
				ExpAvgBeatDisplay.SetCurrentAvgBeat(Ab);

				if(m_CurrentPhase!=PhaseType.PreExercise)
				{
					ST_MEAS_POINT MeasPt = m_CurrentProfile.StSettings.StMeasPoint;
					// StLevels and StSlopes are indexed by [trend lead, measurement point], with
					// the point taken from the profile's ST settings.
					m_LastStLevel = Ab.StMeas.StLevels[m_StTrendLeadIdx,(int)MeasPt];
					m_LastStSlope = Ab.StMeas.StSlopes[m_StTrendLeadIdx,(int)MeasPt];
					m_RtStChart.SetStPoints(m_PhaseSeconds, m_LastStLevel, m_LastStSlope);

					m_LastHrValue = CurrentHr;
					m_RtHrChart.AddPoint(m_PhaseSeconds, m_LastHrValue);

					// Keeps the BP chart's time base from falling behind the ST chart's.
					if (m_RtStChart.TimeBase > m_RtBpChart.TimeBase)
						m_RtBpChart.TimeBase = m_RtStChart.TimeBase;

					if (m_CurrentPhase == PhaseType.PreExercise)
						Ab.Accepted = false;

					// Beats are added to the report only while trend storage has room (see
					// OkToSave).
					if (m_StressReport != null && OkToSave())
					{
						m_StressReport.AvgBeats.Add(Ab);
					}
				}
			}
		}

		void DoElectrodeOffProcessing(ref EcgSample Sample)
		{
			bool bLeadStatusChanged = false;

			bLeadStatusChanged = m_LeadOffDetect.ProcessNewStatus(Sample.StatBits);
            int NumElectrodesOff = m_LeadOffDetect.NumElectrodesOff;
            if (bLeadStatusChanged == true)
			{
                if (NumElectrodesOff != 0)
                {
                    string strLeadOff = m_LeadOffDetect.GetElectrodeOffString();
				    object[] args = { strLeadOff };
				    BeginInvoke(new StringParamDelegate(SetLeadOff), args);
                }
                else
					BeginInvoke(new SimpleCallBack(ClearLeadOff));
                // Refreshes the per-lead indicators each time the status changes.
                UpdateLeadStatusIndicators();
			}

			if (NumElectrodesOff != 0)
			{
				if (m_LeadOffDetect.GetLeadStatus(STD_12_LEADS.I) == ECG_LEAD_STATUS.LEAD_ON
					|| m_LeadOffDetect.GetLeadStatus(STD_12_LEADS.II) == ECG_LEAD_STATUS.LEAD_ON)
				{
					for (int i = 0; i < 8; i++)
						Sample.SetStoredSampleFromIdx(0, i);
				}
				else
				{
					int j = 2;
					for (int i = 6; i <= NUM_FUNCTION_KEYS; i++)
					{
						if (m_LeadOffDetect.GetLeadStatus((STD_12_LEADS)i) == ECG_LEAD_STATUS.LEAD_ON)
						{
							Sample.SetStoredSampleFromIdx(0, j);
						}
						j++;
					}
				}
			}
		}

		/// <summary>
		/// For each of the 12 leads, sends its status to the strip control and to every beat
		/// display whose LeadIndex matches. The inner loop reads twelve entries, so m_AvgDisplays
		/// must hold at least 12. Returns at once before the detector exists.
		/// </summary>
		void UpdateLeadStatusIndicators()
		{
			if (m_LeadOffDetect == null) return;

			ECG_LEAD_STATUS LeadStatus;

			lock(thisLock)
			{
				for (int i = 0; i < 12; i++)
				{
					LeadStatus = m_LeadOffDetect.GetLeadStatus((STD_12_LEADS)i);
					RtEcgCtrl.SetEcgLeadStatus((STD_12_LEADS)i, LeadStatus);

					if (AvgBeat0.LeadIndex == i)
						AvgBeat0.SetLeadStatus(LeadStatus);
					for (int j = 0; j < 12; j++)
					{
						if (m_AvgDisplays[j].LeadIndex == i)
							m_AvgDisplays[j].SetLeadStatus(LeadStatus);
					}
					if (ExpAvgBeatDisplay.LeadIndex == i)
						ExpAvgBeatDisplay.SetLeadStatus(LeadStatus);
				}
			}
		}

		/// <summary>
		/// Written by the worker thread every MAX_WATTS samples and read by the one-second timer
		/// and the beat handler; the lock keeps each access under thisLock.
		/// </summary>
		Int16 CurrentHr
		{
			get
			{
				Int16 Hr = 0;
				lock(thisLock)
				{
					Hr = m_CurrentHr;
				}
				return Hr;
			}

			set
			{
				lock(thisLock)
				{
					m_CurrentHr = value;
				}
			}
		}

		/// <summary>
		/// Same locking pattern as CurrentHr, for ventricular ectopic beats per minute.
		/// </summary>
		Int16 CurrentVePerMin
		{
			get
			{
				Int16 VePerMin = 0;
				lock(thisLock)
				{
					VePerMin = m_CurrentVePerMin;
				}
				return VePerMin;
			}

			set
			{
				lock (thisLock)
				{
					m_CurrentVePerMin = value;
				}
			}
		}

		/// <summary>
		/// Set elsewhere when the module reconnects and cleared by ThreadLoop once it has reset its
		/// processing.
		/// </summary>
		bool EcgModuleReconnected
		{
			get
			{
				bool b = false;
				lock(thisLock)
				{
					b = m_EcgModuleReconnected;
				}
				return b;
			}

			set
			{
				lock (thisLock)
				{
					m_EcgModuleReconnected = value;
				}
			}
		}

		/// <summary>
		/// The color comes from the most severe group that has any text: red for port, device,
		/// module, lead-off, watchdog or printer; yellow for low battery or too-long test; green
		/// for printing or user prompt. The text is the first non-empty string in a fixed order, so
		/// with lead-off and a user prompt both set, the bar is red and shows the lead-off text.
		/// Every string must be non-null; a cleared value is "".
		/// </summary>
		void UpdateMessageDisplay()
		{
			if(m_strSerialPortError.Length!=0 || m_strDeviceTypeError.Length!=0 || m_strModuleNotResponding.Length!=0 || m_strLeadOffMessage.Length!=0 || 
			   m_strThreadWdAlert.Length!=0 || m_strPrinterError.Length!=0)
			{
				MessageDisplay.BackColor = Color.Red;
				MessageDisplay.ForeColor = Color.White;
			}
			else if(m_strLowBattery.Length!=0 || m_strTestTimeTooLong.Length!=0)
			{
				MessageDisplay.BackColor = Color.Yellow;
				MessageDisplay.ForeColor = Color.Black;
			}
			else if(m_strPrintingStatus.Length!=0 || m_strUserPrompt.Length!=0)
			{
				MessageDisplay.BackColor = Color.Green;
				MessageDisplay.ForeColor = Color.White;
			}
			else
			{
				MessageDisplay.BackColor = SystemColors.Control;
				MessageDisplay.ForeColor = SystemColors.ControlText;
			}

			if(m_strSerialPortError.Length!=0)
				MessageDisplay.Text = m_strSerialPortError;
			else if(m_strDeviceTypeError.Length!=0)
				MessageDisplay.Text = m_strDeviceTypeError;
			else if(m_strModuleNotResponding.Length!=0)
				MessageDisplay.Text = m_strModuleNotResponding;
			else if(m_strLeadOffMessage.Length!=0)
				MessageDisplay.Text = m_strLeadOffMessage;
			else if (m_strThreadWdAlert.Length!=0)
				MessageDisplay.Text = m_strThreadWdAlert;
			else if (m_strPrinterError.Length!=0)
				MessageDisplay.Text = m_strPrinterError;
			else if(m_strTestTimeTooLong.Length != 0)
				MessageDisplay.Text = m_strTestTimeTooLong;
			else if(m_strLowBattery.Length != 0)
				MessageDisplay.Text = m_strLowBattery;
			else if (m_strPrintingStatus.Length != 0)
				MessageDisplay.Text = m_strPrintingStatus;
			else if (m_strUserPrompt.Length != 0)
				MessageDisplay.Text = m_strUserPrompt;
			else
				MessageDisplay.Text = "";
		}

		void SetSomWdError()
		{
			m_strThreadWdAlert = GenFunc.LoadString("ComputerIssue");
			UpdateMessageDisplay();
		}

		void ClearSomWdError()
		{
			m_strThreadWdAlert = "";
			UpdateMessageDisplay();
		}

		void SetModuleNotResponding()
		{
			// Not-responding, USB error and output-module error all share
			// m_strModuleNotResponding, so the latest caller decides which text is shown.
			m_strModuleNotResponding = GenFunc.LoadString("EcgNotResponding");
			UpdateMessageDisplay();
		}

		void SetUSBModuleNotResponding()
		{
			m_strModuleNotResponding = GenFunc.LoadString("EcgNotResponding");
			UpdateMessageDisplay();
		}

		void SetUSBModuleErrorMsg()
		{
			m_strModuleNotResponding = GenFunc.LoadString("EcgUSBError");
			UpdateMessageDisplay();
		}

		void SetOutputModuleErrorMsg()
		{
			m_strModuleNotResponding = GenFunc.LoadString("OutputModuleError");
			UpdateMessageDisplay();
		}

		void SetSerialPortError()
		{
			m_strSerialPortError = GenFunc.LoadString("SerialPortError");
			UpdateMessageDisplay();
		}

		void SetTestTimeTooLong()
		{
			m_strTestTimeTooLong = GenFunc.LoadString("MaxTestTimeExceeded");
			UpdateMessageDisplay();
		}

		void SetLowBattery()
		{
			m_strLowBattery = GenFunc.LoadString("EcgLowBattery");
			UpdateMessageDisplay();
		}

		void SetLeadOff(String strLeadOff)
		{
			m_strLeadOffMessage = strLeadOff;
			UpdateMessageDisplay();
		}

		void ClearLeadOff()
		{
			m_strLeadOffMessage = "";
			UpdateMessageDisplay();
		}

		/// <summary>
		/// Clears five ECG-related strings; the watchdog, printer, test-time, printing and prompt
		/// texts are left as they are.
		/// </summary>
		void ClearEcgErrors()
		{
			m_strSerialPortError = "";
			m_strDeviceTypeError = "";
            m_strModuleNotResponding = "";
            m_strLeadOffMessage = "";
			m_strLowBattery = "";
			UpdateMessageDisplay();
		}

		void SetUserPrompt(String strPrompt)
		{
			m_strUserPrompt = strPrompt;
			UpdateMessageDisplay();
		}
		
		void ClearUserPrompt()
		{
			m_strUserPrompt = "";
			UpdateMessageDisplay();
		}

		/// <summary>
		/// Only stores the text; it becomes visible the next time UpdateMessageDisplay runs.
		/// </summary>
		void SetDeviceTypeError(IQmarkDeviceType DevType)
		{
			switch(DevType)
			{
				case IQmarkDeviceType.IQmark_Spirometer:
					m_strDeviceTypeError = GenFunc.LoadString("SpirometryConnected");
					break;
				case IQmarkDeviceType.PC_ECG_I:
					m_strDeviceTypeError = GenFunc.LoadString("PcEcgIConnected");
					break;
				case IQmarkDeviceType.Unknown_Device:
				default:
					m_strDeviceTypeError = GenFunc.LoadString("UnknownDeviceConnected");
					break;
			}
		}

		/// <summary>
		/// Starts the sampling thread first, then shows the hookup phase with no stage display,
		/// starts the one-second timer, sets the title from patient name and ID, and maximizes the
		/// form.
		/// </summary>
		private void StressRtForm_Load(object sender, EventArgs e)
		{
			SetupSampling();

			TopBar.Phase = GenFunc.LoadString("HookupRt");
			TopBar.EnableStageDisplay(false);

			OneSecondTimer.Interval = 1000;
			OneSecondTimer.Start();

			string strTitle = GenFunc.LoadString("ExerciseTestFor");
			string strF = string.Format("{0} {1}, ID = {2}", strTitle, m_PatientData.PatientName, m_PatientData.PatientID);
			Text = strF;

			ProcAltA();

			WindowState = FormWindowState.Maximized;
		}

		/// <summary>
		/// m_RtSerialThd must be assigned before the thread starts, because ThreadLoop reads
		/// samples from it right away.
		/// </summary>
		void SetupSampling()
		{
			if (m_IsDemoMode == true)
				m_RtSerialThd = new RtDemoEcgThd(m_StressConfig.HardwareSettings, m_CommonConfig.UsingMetric);
			else 
				m_RtSerialThd = new RtUsbThd(m_StressConfig.HardwareSettings, m_CommonConfig.UsingMetric);
		
			m_ThdBase = new ThdBase();
			m_ThdBase.CreateAndStartThread(ThreadPriority.Normal, new Thread(new ThreadStart(ThreadLoop)));
		}

		/// <summary>
		/// Cycles 12.5, 25, 50 and back to 12.5, highlighting the button in yellow for any speed
		/// other than 25. The label is looked up by the enum's integer value, so
		/// m_strSweepSpeedLabels must follow the enum order.
		/// </summary>
		void SweepSpeed_Click(object sender, System.EventArgs e)
		{
			switch (m_SweepSpeed)
			{
				case RT_SWEEP_SPEED.SLOW_12_5:
					m_SweepSpeed = RT_SWEEP_SPEED.NORMAL_25;
					SweepSpeed.BackColor = SystemColors.Control;
					SweepSpeed.ForeColor = SystemColors.ControlText;
					break;
				case RT_SWEEP_SPEED.NORMAL_25:
					m_SweepSpeed = RT_SWEEP_SPEED.FAST_50;
					SweepSpeed.BackColor = Color.Yellow;
					SweepSpeed.ForeColor = Color.Black;
					break;
				case RT_SWEEP_SPEED.FAST_50:
					m_SweepSpeed = RT_SWEEP_SPEED.SLOW_12_5;
					SweepSpeed.BackColor = Color.Yellow;
					SweepSpeed.ForeColor = Color.Black;
					break;
				default:
					m_SweepSpeed = RT_SWEEP_SPEED.NORMAL_25;
					SweepSpeed.BackColor = SystemColors.Control;
					SweepSpeed.ForeColor = SystemColors.ControlText;
					break;
			}
			
			SweepSpeed.Text = m_strSweepSpeedLabels[(int)m_SweepSpeed];
			RtEcgCtrl.SweepSpeed = m_SweepSpeed;
			m_FreezeCtrl.SweepSpeed = m_SweepSpeed;
		}

		/// <summary>
		/// Cycles half, standard, double and back to half, in the same way as the sweep button. It
		/// also redraws the average beats and, once a report exists, stores the gain in it.
		/// </summary>
		private void GainButton_Click(object sender, System.EventArgs e)
		{
			switch (m_Gain)
			{
				case ECG_GAIN.ONE_HALF:
					m_Gain = ECG_GAIN.STANDARD;
					GainButton.BackColor = SystemColors.Control;
					GainButton.ForeColor = SystemColors.ControlText;
					break;
				case ECG_GAIN.STANDARD:
					m_Gain = ECG_GAIN.TIMES_TWO;
					GainButton.BackColor = Color.Yellow;
					GainButton.ForeColor = Color.Black;
					break;
				case ECG_GAIN.TIMES_TWO:
					m_Gain = ECG_GAIN.ONE_HALF;
					GainButton.BackColor = Color.Yellow;
					GainButton.ForeColor = Color.Black;
					break;
				default:
					m_Gain = ECG_GAIN.STANDARD;
					GainButton.BackColor = SystemColors.Control;
					GainButton.ForeColor = SystemColors.ControlText;
					break;
			}
			GainButton.Text = m_strGainLabels[(int)m_Gain];

			RtEcgCtrl.Gain = m_Gain;
			m_FreezeCtrl.Gain = m_Gain;
			RefreshAvgBeats();

			if (m_StressReport != null)
				m_StressReport.Gain = m_Gain;
			
        }

		/// <summary>
		/// The tab and freeze view switch only for the indices listed; any other selection changes
		/// the strip group and beat displays but leaves the tab and freeze view as they are. The
		/// index numbers differ between standard 12-lead and other layouts.
		/// </summary>
		private void LeadGroupCb_SelectedIndexChanged(object sender, System.EventArgs e)
		{
			RtEcgCtrl.RtLeadGroup = LeadGroupCb.SelectedIndex;
			ChangeAverageBeatDisplays();

			if (m_CurrentProfile.MiscSettings.Standard12Lead == true)
			{
				switch (LeadGroupCb.SelectedIndex)
				{
					case 8:				// Lead V-leads
					case 9:				// Lead I to V leads
					case 10:			// Lead Mason-Likar
						AvgBeatTabCtrl.SelectedIndex = 0;
						m_FreezeCtrl.ShowChestLeads();
						break;
					case 7:				// Lead I and II
						AvgBeatTabCtrl.SelectedIndex = 1;
						m_FreezeCtrl.ShowLimbLeads();
						break;
					default:
						break;
				}
			}
			else
			{
				switch (LeadGroupCb.SelectedIndex)
				{
					case 5:				// V-leads
						AvgBeatTabCtrl.SelectedIndex = 0;
						m_FreezeCtrl.ShowChestLeads();
						break;
					case 4:				// I and II
						AvgBeatTabCtrl.SelectedIndex = 1;
						m_FreezeCtrl.ShowLimbLeads();
						break;
					default:
						break;
				}
			}
        }

		void NotifyEndOfExercise()
		{
			SetUserPrompt(GenFunc.LoadString("ExerciseProtocolComplete"));
			StageUp.Enabled = false;
		}

		/// <summary>
		/// Applies only to a timed recovery and only when m_CurrentStage is -1; for example, a
		/// 5-minute recovery exits once m_PhaseSeconds reaches 300.
		/// </summary>
		void CheckForEndOfRecovery()
		{
			if (m_CurrentProfile.RecoveryPhase.TimedPhase == false)
				return;

			if (m_CurrentStage != -1) return;

			if (m_PhaseSeconds >= Convert.ToInt32(m_CurrentProfile.RecoveryPhase.PhaseDuration.TotalSeconds))
				ProcExit();
		}

		/// <summary>
		/// True while there is still a free per-second slot, that is, while m_StoredSecondIdx is
		/// below MAX_STORED_SECONDS.
		/// </summary>
		bool OkToSave()
		{
			if (m_StoredSecondIdx < MAX_STORED_SECONDS)
				return true;

			return false;
		}

		/// <summary>
		/// Called once per tick, so during exercise and recovery each call fills one trend slot at
		/// m_StoredSecondIdx and moves to the next. Once the slots are full, the too-long message
		/// is set, and the empty check means it is set only once.
		/// </summary>
		void SaveTrendData()
		{
			if (m_CurrentPhase != PhaseType.Exercise && m_CurrentPhase != PhaseType.Recovery)
				return;

			if (OkToSave() == true)
			{
				double CurSpeed = m_CurSpeed;
				double CurGrade = m_CurGrade;
				int CurMets = m_CurrentMets;
				int CurPower = m_CurWatts;
				double CurDose = m_CurDose;

				int CurTime = m_StoredSecondIdx;
				m_StressReport.HrTrend[CurTime] = m_CurrentHr;
				m_StressReport.VeCountTrend[CurTime] = m_CurrentVePerMin;
				m_StressReport.Status[CurTime] = m_CurEcgStatusBits;
				m_StressReport.DeviceTrend.StoreTrendData(CurTime, CurSpeed, CurGrade, CurMets, CurPower, CurDose, m_ManualMode, m_StageHoldInProgress);
				m_StoredSecondIdx++;

			}
			else if (m_strTestTimeTooLong.Length == 0) SetTestTimeTooLong();
		}

		/// <summary>
		/// In continuous print, each tick saves another strip with argument 10 and the timer keeps
		/// running. With a page count, each tick saves a strip with argument 3, and the tick that
		/// brings the count to 0 stops the timer and re-enables Print. Otherwise a single strip is
		/// saved and the timer stops.
		/// </summary>
		private void TenSecondTimer_Tick(object sender, System.EventArgs e)
		{
			if (m_InContinuousPrint == true)
			{
				m_PagesNumber++;
				SaveMoreRhythmStrip(true, RhythmStripType.Manual, false, 10);
			}
			else if (m_PagesToPrint > 0)
			{
				m_PagesNumber++;
				SaveMoreRhythmStrip(true, RhythmStripType.Manual, false, 3);

				if (--m_PagesToPrint == 0)
				{
					TenSecondTimer.Stop();
					Print.Enabled = true;
				}
			}
			else
			{
				lock (thisLock)
				{
					TenSecondTimer.Stop();

					m_PagesNumber++;
					SaveMoreRhythmStrip(true, RhythmStripType.Manual, false, 10);

					Print.Enabled = true;
				}
			}
		}

        /// <summary>
        /// Runs on the UI thread every second. It advances the clocks, saves trend data, refreshes
        /// the top bar, polls devices and sends the current level and heart rate to the acquisition
        /// thread. It then drives stage progression and recovery, and finally checks the output
        /// module.
        /// </summary>
        private void OneSecondTimer_Tick(object sender, EventArgs e)
        {
			m_PhaseSeconds++;
			TopBar.ElapsedPhaseTime = m_PhaseSeconds;
			m_StageSeconds++;

			if (m_CurrentPhase != PhaseType.PreExercise)
				m_CurrentSecond++;

			TestBpDisplayTimeout();
			TestEnablePrintSaveEcgButtons();
			TestEcgDeviceStatus();
			SaveTrendData();
			TopBar.HeartRate = CurrentHr;
			TopBar.VePerMin = CurrentVePerMin;
			PollDeviceStatus();
			DoTimedBpPrompting();
			DoTimedRhythmStrips();

			m_RtSerialThd.SetExerciseLevel(m_CurSpeed, m_CurGrade, m_CurWatts, m_CurRPM);
			m_RtSerialThd.SetCurHeartRate(CurrentHr);

			if (m_StageDisplayEnabled)
				TopBar.ElapsedStageTime = m_StageSeconds;

			if (m_CurrentPhase == PhaseType.Exercise)
			{
				if (m_StageHoldInProgress == false)
				{
					ProcessRamping();

					// When the stage time is used up, OnExerciseStageUp returning false means the
					// protocol has no further stage.
					if (m_StageSeconds >= m_StageDuration)
					{
						if (OnExerciseStageUp() == false)
							NotifyEndOfExercise();
					}
				}
			}
			else if (m_CurrentPhase == PhaseType.Recovery)
			{
				if (m_GradualStopInProgress == true)
				{
					RecoveryPhase Rp = m_CurrentProfile.RecoveryPhase;
					TimeSpan Ts = DateTime.Now - m_GradualStopTime;
					// Gradual-stop steps are timed by wall clock from m_GradualStopTime. After the
					// last step, the final stop is issued.
					if (Ts > Rp.GradualStopSteps[m_CurGradualStep].Duration)
					{
						if (++m_CurGradualStep == Rp.GradualStopSteps.Count)
						{
							m_GradualStopInProgress = false;
							DoCompleteStop();
						}
						else
							DoGradualStop();
					}
				}
				else if (m_StageIsCooldown == true)
				{
					if (m_StageSeconds >= m_StageDuration)
					{
						m_StageIsCooldown = false;
						EnterFinalTreadmillRecovery();
					}
				}

				CheckForEndOfRecovery();
			}

			if (Inst.Enabled == false)
			{
				// Inst comes back on the third tick that finds it disabled: the counter reaches 1,
				// 2, then 3, which is greater than 2.
				if (++m_InstDisabledCount > 2)
				{
					Inst.Enabled = true;
					m_InstDisabledCount = 0;
				}
			}

            EcgDeviceStatus eStatus = m_RtSerialThd.EcgStatus;
			// While USB is disconnected or faulted, the output-module checks below are skipped.
			if (eStatus == EcgDeviceStatus.Ecg_USB_Disconnected || eStatus == EcgDeviceStatus.Ecg_USB_Error)
				return;

			// Runs whenever the pre-incremented counter is above zero and then resets it to 0, so
			// starting from 0 it runs on every tick that gets here.
			if(++m_CheckStressOutputModule>0)
			{
				if(m_RtSerialThd.CheckSOMAlerted())
					SetSomWdError();
				else if(m_strThreadWdAlert!="")
					ClearSomWdError();

				// When the module returns after an error, ClearEcgErrors wipes the module message
				// along with the other ECG texts.
				if(m_RtSerialThd.CheckSOMConnected()==false)
				{
					m_OutputModuleError = true;
					SetOutputModuleErrorMsg();
				}
				else
				{
					if(m_OutputModuleError==true)
						ClearEcgErrors();
					m_OutputModuleError = false;
				}

				m_CheckStressOutputModule=0;
			}
        }

		/// <summary>
		/// Acts only when the treadmill is not already stopped and the commanded speed is non-zero.
		/// Six consecutive calls that read zero belt speed stop the treadmill and latch
		/// m_TreadmillStopped; any non-zero reading resets the count. It is called only while the
		/// device reports Connected.
		/// </summary>
		void CheckForTreadmillEStop()
		{
			if (m_TreadmillStopped == true) return;

			if (m_CurSpeed == 0.0)
				return;

			if (m_TreadmillThd.CurrentSpeed <= 0.0)
			{
				if (++m_SecondsOfZeroSpeed >= 6)
				{
					OnStopTreadmill(this, new EventArgs());
					ExerDevControl.DoStopTreadmill();
					m_TreadmillStopped = true;
					m_SecondsOfZeroSpeed = 0;
				}
			}
			else
			{
				m_SecondsOfZeroSpeed = 0;
			}
		}

		/// <summary>
		/// The type check is exact, so subclasses of TreadmillThd show their connection status,
		/// while a plain TreadmillThd shows the DEMO or Internal label. Status values not listed
		/// leave the display as it is, and a null treadmill thread does nothing.
		/// </summary>
		void PollDeviceStatus()
		{
			if (m_TreadmillThd != null)
			{
				if (m_TreadmillThd.GetType() != typeof(TreadmillThd))
				{
					switch (m_TreadmillThd.Status)
					{
						case TreadmillStatus.Connected:
							ExerDevControl.SetDeviceStatus(GenFunc.LoadString("Ready"), Color.White, Color.Green);
							CheckForTreadmillEStop();
							break;
						case TreadmillStatus.Disconnected:
							ExerDevControl.SetDeviceStatus(GenFunc.LoadString("Disconnected"), Color.White, Color.Red);
							break;
						case TreadmillStatus.Communication_Error:
							ExerDevControl.SetDeviceStatus(GenFunc.LoadString("Error"), Color.White, Color.Red);
							break;
						case TreadmillStatus.Com_Port_Error:
							ExerDevControl.SetDeviceStatus(GenFunc.LoadString("ComErrorString"), Color.White, Color.Red);
							break;
						case TreadmillStatus.Operator_Command_Overflow:
							ExerDevControl.SetDeviceStatus(GenFunc.LoadString("Overflow"), Color.White, Color.Red);
							break;
					}
				}
				else
				{
					if (m_IsDemoMode == true)
						ExerDevControl.SetDeviceStatus(GenFunc.LoadString("DEMO"), Color.Yellow, Color.Black);
					else
						ExerDevControl.SetDeviceStatus(GenFunc.LoadString("Internal"), Color.Yellow, Color.Black);
				}
			}
		}
	}
}
