/*
 * Runs the once-per-second work of the real-time stress test screen and its keyboard handling. The
 * timed routines compare m_CurrentSecond against scheduled times or stored timestamps to prompt
 * for blood pressure, save rhythm strips, ramp treadmill grade and speed or ergometer watts,
 * expire the BP display, re-enable buttons and react to changes in ECG device status. A keyboard
 * hook handler maps F2 to F12 and Alt+letter keys to the same Proc methods the on-screen buttons
 * use, and passes each key through edge detection so one press fires one action. Phase and stage
 * helpers set button states and labels, and they keep the report's per-stage strips, beats and BP
 * samples in step when a stage is stepped back.
 */
using System;
using System.Drawing;
using System.Windows.Forms;
using FarPoint.Win.Spread;

namespace DORDEREX.Stress
{
   internal partial class StressRtForm : System.Windows.Forms.Form
   {
      /// <summary>
      /// Has two independent parts: polling an automatic BP monitor for status and new readings,
      /// then the timed prompt schedule. An m_NextBpPromptTime of -1 turns the schedule off, and
      /// the schedule is matched by equality with m_CurrentSecond, not by &gt;=, so it fires on
      /// exactly one second.
      /// </summary>
      private void DoTimedBpPrompting()
      {
         // if using Auto Bp, check if new reading available and process it if it is
         if (m_AutoBpThd != null)
         {
            // While the BP entry form is open the monitor is not polled, so the button colour and
            // stored readings stay as they are until the form closes.
            if (!m_BpFormDisplayed)
            {
               AutoBpStatus eStatus = m_AutoBpThd.GetBpStatus();
               // Colours the EnterBp button by monitor state: yellow for busy, red for a
               // communication error or no connection, green for ready. Any other status leaves
               // the previous colours.
               switch (eStatus)
               {
               case AutoBpStatus.Busy:
                  EnterBp.BackColor = Color.Yellow;
                  EnterBp.ForeColor = Color.Black;
                  break;

               case AutoBpStatus.CommunicationError:
                  EnterBp.BackColor = Color.Red;
                  EnterBp.ForeColor = Color.White;
                  break;

               case AutoBpStatus.NotConnected:
                  EnterBp.BackColor = Color.Red;
                  EnterBp.ForeColor = Color.White;
                  break;

               case AutoBpStatus.Ready:
                  EnterBp.BackColor = Color.Green;
                  EnterBp.ForeColor = Color.White;
                  break;

               default:
                  break;
               }
               BpReadingQuality eSysQual = BpReadingQuality.ReadingInvalid;
               BpReadingQuality eDiaQual = BpReadingQuality.ReadingInvalid;
               // The reading is written straight into m_SystolicBP and m_DiastolicBP through ref.
               // The displays are refreshed only when the call reports success and the systolic
               // quality is ReadingOk. The diastolic quality is fetched but not tested here.
               bool bOk = m_AutoBpThd.GetBpReading(ref m_SystolicBP, ref eSysQual,
                  ref m_DiastolicBP, ref eDiaQual);
               if (bOk == true)
               {
                  if (eSysQual == BpReadingQuality.ReadingOk)
                  {
                     UpdateBpDisplays(false);
                  }
                  else
                  {
                     // A reading was returned but its systolic quality was not ReadingOk, so the
                     // button is shown in the error colours.
                     EnterBp.BackColor = Color.Red;
                     EnterBp.ForeColor = Color.White;
                  }
               }
            }
         }

         // see if it's time to prompt for new BP
         if (m_NextBpPromptTime == -1)
         {
            return;
         }

         // Example: a prompt due at second 300 with a 120 second repeat fires at 300 and moves the
         // next prompt to 420. A repeat interval of 0 makes this a single prompt and sets the
         // schedule back to -1.
         if (m_NextBpPromptTime == m_CurrentSecond) {
            if (m_BpRepeatInterval != 0) {
               m_NextBpPromptTime = m_CurrentSecond + m_BpRepeatInterval;
            } else {
               m_NextBpPromptTime = -1;
            }
            if (m_AutoBpThd == null) {
               // Without an automatic monitor, ProcEnterBp is queued through BeginInvoke to run
               // later on the form's thread rather than inside this call.
               this.BeginInvoke(new SimpleCallBack(ProcEnterBp));
            } else {
               // A new automatic measurement is not started while one is still in progress.
               if (m_AutoBpThd.GetBpStatus() != AutoBpStatus.Busy) {
                  m_AutoBpThd.StartBp();
               }
            }
         }
      }

      /// <summary>
      /// Uses the same schedule as BP prompting: -1 means off, the save fires on the exact matching
      /// second, and a repeat interval of 0 makes it a single save. Each save is tagged
      /// RhythmStripType.Timed and is printed only if m_PrintTimedRhythmStrip is set.
      /// </summary>
      private void DoTimedRhythmStrips()
      {
         if (m_NextRhythmStripTime == -1)
         {
            return;
         }
         if (m_NextRhythmStripTime == m_CurrentSecond)
         {
            if (m_RhythmRepeatInterval != 0)
            {
               m_NextRhythmStripTime = m_CurrentSecond + m_RhythmRepeatInterval;
            }
            else
            {
               m_NextRhythmStripTime = -1;
            }
            SaveRhythmStrip(m_PrintTimedRhythmStrip, RhythmStripType.Timed, false);
         }
      }


      /// <summary>
      /// Chooses the ramping routine. A RampSettings protocol ramps the treadmill only during stage
      /// 1. Other protocols ramp only when RampThisProtocol is set, and then by their type,
      /// treadmill or ergometer.
      /// </summary>
      private void ProcessRamping()
      {
         if (m_CurProtocol.GetType() == typeof(RampSettings)) {
            if (m_CurrentStage == 1) {
               DoTreadmillRamping();
            }
         } else {
            if (m_CurProtocol.RampThisProtocol == true)
            {
               if (m_CurProtocol.ProtocolType == ProtocolType.TreadmillProtocol)
               {
                  DoTreadmillRamping();
               }
               else
               {
                  if (m_CurProtocol.ProtocolType == ProtocolType.ErgometerProtocol)
                  {
                     DoBicycleErgometerRamping();
                  }
               }
            }
         }
      }


      /// <summary>
      /// Raises the grade by 0.5 each m_GIncInterval seconds and the speed by 0.1 each
      /// m_SpeedIncInterval seconds, measured from the last increment time of each. An interval of
      /// 0 turns that ramp off. Nothing is sent to the treadmill unless at least one value changed,
      /// and a stopped treadmill is not ramped at all.
      /// </summary>
      private void DoTreadmillRamping()
      {
         if (m_TreadmillStopped == true)
         {
            return;
         }
         int    Interval;
         bool   Modified;

         Interval = 0;
         Modified = false;
         if (m_GIncInterval != 0)
         {
            Interval = m_CurrentSecond - m_LastGradeIncTime;
            // Because the test is >= and the last time is reset to the current second, a late tick
            // still gives one step. Example: interval 30, last step at 60, now 95: the grade rises
            // once and the next step is due at 125.
            if (Interval >= m_GIncInterval)
            {
               // time to increment the grade
               double G = m_CurGrade + 0.5;
               // At the limit the grade stays where it is, but the last increment time is still
               // reset below, so the limit is checked again only after another full interval.
               if (G <= MAX_GRADE)
               {
                  // ok to increment
                  m_CurGrade = G;
                  Modified = true;
               }
               m_LastGradeIncTime = m_CurrentSecond;
            }
         }
         if (m_SpeedIncInterval != 0)
         {
            Interval = m_CurrentSecond - m_LastSpeedIncTime;
            if (Interval >= m_SpeedIncInterval)
            {
               // Time to increment the speed
               double S = m_CurSpeed + (double)0.1;
			      double MaximumSpeed = 0.0;
			      // The speed ceiling comes from the ramp settings' speed for a ramp protocol, and
			      // from MaxSpeed() for any other protocol.
			      if (m_CurProtocol.GetType() == typeof(RampSettings)) {
				      // Maximum speed is read from RampSettings object
				      RampSettings rampSettings = (RampSettings)m_CurProtocol;
				      MaximumSpeed = rampSettings.SpeedInMph;
			      } else {
				      // Maximum speed is calculated from the maximum METs value
				      MaximumSpeed = MaxSpeed();
			      }
               if (S <= MaximumSpeed)
               {
                  // ok to increment
                  m_CurSpeed = S;
                  Modified = true;
               }
               m_LastSpeedIncTime = m_CurrentSecond;
            }
         }
         if (Modified == true)
         {
            // Grade and speed are both sent whenever either one changed.
            SetTreadmillGrade();
            SetTreadmillSpeed();
         }
      }


      /// <summary>
      /// Adds 1 watt each m_WattsIncInterval seconds, counted from m_LastWattsIncTime. An interval
      /// of 0 means no ramping.
      /// </summary>
      private void DoBicycleErgometerRamping()
      {
         if (m_WattsIncInterval == 0)
         {
            return;
         }
         int Interval = m_CurrentSecond - m_LastWattsIncTime;
         if (Interval < m_WattsIncInterval)
         {
            return;
         }
         // time to increment watts
         int W = m_CurWatts + 1;
         // Reaching MAX_WATTS sets the interval to 0, which turns ramping off for good. Example:
         // at MAX_WATTS - 1 watts, W equals MAX_WATTS, so the load stays at MAX_WATTS - 1 and no
         // further steps happen.
         if (W >= MAX_WATTS)
         {
            m_WattsIncInterval = 0;
         }
         else
         {
            m_CurWatts = W;
            TopBar.Watts = m_CurWatts;
            // METs depend on watts for an ergometer test, so the display is recalculated after
            // each step.
            UpdateMets();
         }
         m_LastWattsIncTime = m_CurrentSecond;
      }
      
      /// <summary>
      /// Both accessors take thisLock, so the flag is read and written under the same lock as any
      /// other code that locks thisLock.
      /// </summary>
      private bool EcgErrorsCleared
      {
         get
         {
            bool result;
            lock(thisLock)
            {
               result = m_EcgErrorsCleared;
            }
            return result;;
         }

         set
         {
            lock(thisLock)
            {
               m_EcgErrorsCleared = value;
            }
         }
      }

      /// <summary>
      /// Acts only when the status reported by the acquisition thread differs from the cached
      /// m_EcgDeviceStatus. A status that stays the same across calls is handled once.
      /// SetupUsbRetry resets the cache to Ecg_Connected so that a later failure counts as a change
      /// again.
      /// </summary>
      private void TestEcgDeviceStatus()
      {
         EcgDeviceStatus eStatus = m_RtSerialThd.EcgStatus;
         if (eStatus != m_EcgDeviceStatus)
         {
            m_EcgDeviceStatus = eStatus;
            switch (m_EcgDeviceStatus)
            {
            case EcgDeviceStatus.Com_Port_Error:
               // flag visible error message
               SetSerialPortError();
               ProcessEcgDeviceError();
               break;

            case EcgDeviceStatus.Ecg_Disconnected:
               // A module that has never answered gets 4 seconds from the start of sampling before
               // the not-responding error is shown. A module that had been answering is flagged at
               // once.
               if (! m_EcgModuleWasResponding)
               {
                  TimeSpan TheDifference = (DateTime.Now - m_SamplingStartedTime);
                  if (TheDifference.TotalSeconds > 4)
                  {
                     // module still not working on second try, flag visible error
                     SetModuleNotResponding();
                  }
               }
               else
               {
                  // flag Ecg device communication error
                  SetModuleNotResponding();
               }
               // flag error polling com port
               ProcessEcgDeviceError();
               // Marks the start of the retry window that ProcessEcgDeviceError uses to space out
               // serial restarts by more than one second.
               m_LastSerialPortRetryTime = DateTime.Now;
               break;

            case EcgDeviceStatus.Ecg_USB_Disconnected:
               SetUSBModuleNotResponding();
               break;

            case EcgDeviceStatus.Ecg_USB_Error:
               SetUSBModuleErrorMsg();
               break;

            case EcgDeviceStatus.Incorrect_Device_Type:
               SetDeviceTypeError(m_RtSerialThd.DeviceType);
               ProcessEcgDeviceError();
               break;

            case EcgDeviceStatus.Ecg_Connected:
               // the device status was changed to "connected" -- clear error message if visible
               EcgModuleReconnected = true;
               EcgErrorsCleared = true;
               break;

            default:
               break;
            }
         }
      }

      /// <summary>
      /// Restarts sampling, treats the module as not yet responding, resets the cached status to
      /// Ecg_Connected so that the next failure is seen as a change, and clears the error display.
      /// </summary>
      private void SetupUsbRetry() {
         m_RtSerialThd.StartSampling();
         m_EcgModuleWasResponding = false;
         m_EcgDeviceStatus = EcgDeviceStatus.Ecg_Connected;
         ClearEcgErrors();
      }

      /// <summary>
      /// OK retries at once. Cancel brings up a second Yes/No question. Yes leaves sampling
      /// stopped, and No retries as well.
      /// </summary>
      private void DoUsbRetry(String strMsg) {
         String strTitle = DORDEREX.Stress.GenFunc.LoadString("UsbError");
         DialogResult eResult = MessageBox.Show(this, strMsg, strTitle, MessageBoxButtons.OKCancel);
         if (eResult == DialogResult.OK) {
            SetupUsbRetry();
         } else {
            String strRetry = DORDEREX.Stress.GenFunc.LoadString("UsbStopSamplingPrompt");
            eResult = MessageBox.Show(this, strRetry, strTitle, MessageBoxButtons.YesNo);
            if (eResult == DialogResult.Yes) {
               // exit
            } else {
               SetupUsbRetry();
            }
         }
      }

      /// <summary>
      /// For a disconnected device, sampling is simply restarted until 4 seconds have passed since
      /// it started; after that the auto-detect dialog is opened. For any other status the dialog
      /// opens at once. m_EcgModuleWasResponding is then set to true, which sends later serial
      /// errors to the timed restart branch of ProcessEcgDeviceError instead of opening the dialog
      /// again.
      /// </summary>
      private void TrySerialPortAutoDetect()
      {
         if (m_EcgDeviceStatus == EcgDeviceStatus.Ecg_Disconnected)
         {
            TimeSpan TheDifference = (DateTime.Now - m_SamplingStartedTime);
            if (TheDifference.TotalSeconds > 4)
            {
               // autodetect ecg device
               AutoDetectX.SetDeviceType(0);
               AutoDetectX.DisplayDialogAndStart();
               m_EcgModuleWasResponding = true;
            }
            else
            {
               m_RtSerialThd.StartSampling();
            }
         }
         else
         {
            // autodetect ecg device
            AutoDetectX.SetDeviceType(0);
            AutoDetectX.DisplayDialogAndStart();
            m_EcgModuleWasResponding = true;
         }
      }

      private void ProcessEcgDeviceError()
      {
         // The branch is picked by the runtime type of the acquisition thread object, USB or
         // RS-232.
         if (m_RtSerialThd.GetType() == typeof(RtUsbThd))
         {// using USB
             SetModuleNotResponding();
             String strMsg;
             // A USB module that had been answering and then failed gets the disconnected message
             // and the retry prompt.
             if (m_EcgModuleWasResponding) {
                strMsg = DORDEREX.Stress.GenFunc.LoadString("UsbEcgDisconnected");
                DoUsbRetry(strMsg);
            } else {
               // device is not responding
               if (! m_StressConfig.HardwareSettings.UseUsbEcgModule) {
                   // is the serial port EcgPort really serial?
                   m_RtSerialThd.EndThread(0);
                   m_EcgModuleWasResponding = false;
                   m_SamplingStartedTime = DateTime.Now;
                   m_RtSerialThd = new RtRs232Thd(m_StressConfig.HardwareSettings.EcgPort);
               }
               else {
                  strMsg = DORDEREX.Stress.GenFunc.LoadString("UsbEcgNotResponding");
                  DoUsbRetry(strMsg);
               }
            }
         }
         else
         {// using serial port
            // retried over 4 second and still not working
            if (m_EcgModuleWasResponding == false)
            {
               // A serial module that has never answered goes to the 4 second grace period or the
               // auto-detect path.
               TrySerialPortAutoDetect();
            }
            else
            {
               if (m_EcgDeviceStatus == EcgDeviceStatus.Ecg_Disconnected)
               {
                  // A serial module that had been answering is restarted at most once per second
                  // while it reports disconnected, so repeated errors do not restart sampling on
                  // every call.
                  if ((DateTime.Now - m_LastSerialPortRetryTime).TotalSeconds > 1)
                  {
                     m_RtSerialThd.StartSampling();
                     m_LastSerialPortRetryTime = DateTime.Now;
                  }
               }
            }
         }
      }

      /// <summary>
      /// Handles confirmation from the auto-detect dialog. The chosen port is stored in the
      /// hardware settings and, if the acquisition thread is RS-232, copied to it before sampling
      /// restarts. The state is reset as for a fresh start, so a new 4 second grace period begins.
      /// </summary>
      private void AutoDetectX_ComSettingOk(object sender, EventArgs e)
      {
         m_StressConfig.HardwareSettings.EcgPort = AutoDetectX.ComPortSetting;
         if (m_RtSerialThd.GetType() == typeof(RtRs232Thd))
         {
            RtRs232Thd RtSerialThd = (RtRs232Thd)m_RtSerialThd;
            RtSerialThd.ComPort = m_StressConfig.HardwareSettings.EcgPort;
         }
         m_EcgModuleWasResponding = false;
         m_SamplingStartedTime = DateTime.Now;
         ClearEcgErrors();
         m_RtSerialThd.StartSampling();
      }


      /// <summary>
      /// A systolic value above 0 means a reading has been taken. Once more than
      /// BP_TIMEOUT_INTERVAL seconds have passed since m_BpEnteredTime, the top bar marks the
      /// reading as expired. This method never clears that mark.
      /// </summary>
      private void TestBpDisplayTimeout()
      {
         if (m_SystolicBP > 0)
         {
            int nTimeBpWasEntered = m_CurrentSecond - m_BpEnteredTime;
            if (nTimeBpWasEntered > BP_TIMEOUT_INTERVAL)
            {
               TopBar.BloodPressureExpired = true;
            }
         }
      }

      /// <summary>
      /// Re-enables Save ECG and Print some time after they were disabled, but not during hookup or
      /// before an average beat exists. The test is strictly more than 5 seconds: a button disabled
      /// at second 100 comes back at 106. Print also needs the 10 second rhythm strip report
      /// setting.
      /// </summary>
      private void TestEnablePrintSaveEcgButtons()
      {
         // If necessary, enable Save ECG button
         if (m_CurrentPhase == PhaseType.Hookup || (m_AvgBeat == null))
         {
            return;
         }

         if (SaveEcg.Enabled == false)
         {
            if (m_CurrentSecond - m_SaveEcgDisabledTime > 5)
            {
               SaveEcg.Enabled = true;
            }
         }

         if (Print.Enabled == false)
         {
            if ((m_CurrentSecond - m_PrintEcgDisabledTime) > 5 && m_CurrentProfile.ReportSettings.RhythmStrip10Seconds)
            {
               Print.Enabled = true;
            }
         }
      }

      /// <summary>
      /// Computes METs from speed and grade on a treadmill, or from watts and patient weight on an
      /// ergometer. It gives 0 when stopped, when the weight is 0 or for any other test type.
      /// </summary>
      private void UpdateMets() {
         double Mets = 0.0;
         if (m_CurrentProfile.TestType == TestType.Treadmill)
         {
            if (m_CurSpeed > 0)
            {
               Mets= GenFunc.MetsFromSpeedGrade(m_CurSpeed, m_CurGrade);
            }
         }
         else
         {
            if (m_CurrentProfile.TestType == TestType.Ergometer)
            {
               if (m_CurWatts > 0)
               {
                  if (m_PatientData.WeightInKgs != 0)
                  {
                     Mets = GenFunc.WattsToMets(m_CurWatts, m_PatientData.WeightInKgs);
                  }
               }
            }
         }
         // Math.Round rounds halves to even by default, so 4.5 METs shows as 4 and 5.5 shows as 6.
         m_CurrentMets = Convert.ToInt32(Math.Round(Mets));
         TopBar.METS = m_CurrentMets;
      }

      /// <summary>
      /// The phase order is Hookup, PreExercise, Exercise, Recovery. Recovery, and any phase not
      /// listed, leads to Recovery.
      /// </summary>
      private PhaseType NextPhase()
      {
         if (m_CurrentPhase == PhaseType.Hookup)
         {
            return PhaseType.PreExercise;
         }

         if (m_CurrentPhase == PhaseType.PreExercise)
         {
            return PhaseType.Exercise;
         }

         if (m_CurrentPhase == PhaseType.Exercise)
         {
            return PhaseType.Recovery;
         }

         return PhaseType.Recovery;
      }

      /// <summary>
      /// Turns the RestingEcg button into the Recovery button, widens it to reach the right edge of
      /// Settings and records the change in m_RestingEcgButtonIsRecovery.
      /// </summary>
      private void SetupRecoveryButton()
      {
         RestingEcg.Text = GenFunc.LoadString("RecoveryF9");
         m_RestingEcgButtonIsRecovery = true;
         RestingEcg.Width = Settings.Right - RestingEcg.Left;
         RestingEcg.Visible = true;
         RestingEcg.Enabled = true;
      }

      private void SetupButtonsForCurrentPhase()
      {
         switch (m_CurrentPhase)
         {
         case PhaseType.Hookup:
            StageDown.Enabled  = false;
            StageHold.Enabled = false;
            StageUp.BackColor = System.Drawing.Color.Green;
            StageUp.ForeColor = System.Drawing.Color.White;
            EnterBp.Enabled = false;
            SaveEcg.Enabled = false;
            RestingEcg.Enabled = false;
            Print.Enabled = false;
            AdjustST.Enabled = false;
            break;
         case PhaseType.PreExercise:
            EnterBp.Enabled = true;
            Settings.Visible = false;
            RestingEcg.Enabled = true;
            SaveEcg.Enabled = true;
            break;
         // RestingEcg is hidden first, but SetupRecoveryButton then makes it visible again with
         // the Recovery label. Because of that order the Exercise phase ends with the button shown
         // as Recovery.
         case PhaseType.Exercise:
            StageUp.BackColor = System.Drawing.SystemColors.Control;
            StageUp.ForeColor = System.Drawing.SystemColors.ControlText;
            RestingEcg.Visible = false;
            StageDown.Enabled  = false;
            StageHold.Enabled = true;
            SetupRecoveryButton();
            break;
         case PhaseType.Recovery:
            StageDown.Enabled  = false;
            StageHold.Enabled = false;
            StageUp.Enabled = false;
            RestingEcg.Visible = false;
            RestingEcg.Enabled = false;
            break;
         }
      }

      /// <summary>
      /// If the phase matches none of the cases, m_strPhaseName keeps its previous text, and that
      /// text is shown again.
      /// </summary>
      private void SetPhaseNameDisplay()
      {
         switch (m_CurrentPhase)
         {
         case PhaseType.Hookup:
            m_strPhaseName = GenFunc.LoadString("HookupRt");
            break;
         case PhaseType.PreExercise:
            m_strPhaseName = GenFunc.LoadString("PreExercise");
            break;
         case PhaseType.Exercise:
            m_strPhaseName = GenFunc.LoadString("Exercise");
            break;
         case PhaseType.Recovery:
            m_strPhaseName = GenFunc.LoadString("Recovery");
            break;
         }
         TopBar.Phase = m_strPhaseName;
      }

      /// <summary>
      /// Checks the key, marks the hook event as handled, and runs DoKeyDown only on a key's
      /// transition from up to down. Example: F5 is code 116, which gives index 3 into
      /// m_FunctionKeyStates.
      /// </summary>
      private void ProcFuncKey(bool KeyDown, KeyCodes Code,
         ProcKeyDelegate DoKeyDown)
      {
         if (DoKeyDown == null)
         {
            throw new ArgumentNullException("ProcKeyDelegate",
               "No delgate value passed -- argument is null");
         }
         // Subtract 113 from passed key code to get index into array
         // VK_F2 = 113 and VK_F12 = 123 so.....
         int keyIndex = (int)Code - 113;
         if (keyIndex >= m_FunctionKeyStates.Length)
         {
            throw new IndexOutOfRangeException("Unknown function key code passed in " +
               "Code argument of ProcFuncKey()");
         }
         // Set before edge detection, so key releases and auto-repeats of a handled key are also
         // reported as processed.
         m_WinHook.HookEventProcessed = true;
         if (KeyIsDown(ref m_FunctionKeyStates, keyIndex, KeyDown))
         {
            DoKeyDown();
         }
      }

      // Callback representation
      // Parameter convention is the same for all Winhook callback function:
      //   public delegate long HookProc(int code, long wParam, long lParam);
      // But, this call back is triggered via a custom event, so the args are different:
      private void HookHandler(object sender, HookEventArgs e)
      {
         // Reset first, so an event counts as processed only if one of the cases below claims it.
         // Keys that are not handled stay false.
         m_WinHook.HookEventProcessed = false;
         bool KeyDown = false;
         long lParam = (Int64) e.lParam;
         long wParam = (Int64) e.wParam;
         // Bit 31 of a keyboard message's lParam is the transition state, which is 0 while the key
         // is pressed and 1 when it is released.
         if ((lParam & 0x80000000) == 0)
         {
            KeyDown = true;
         }
         switch (wParam)
         {
         case StressProgram.VK_F2:
            ProcFuncKey(KeyDown, KeyCodes.VK_F2, new ProcKeyDelegate(ProcStageDown));
            break;

         case StressProgram.VK_F3:
            ProcFuncKey(KeyDown, KeyCodes.VK_F3, new ProcKeyDelegate(ProcStageHold));
            break;

         case StressProgram.VK_F4:
            ProcFuncKey(KeyDown, KeyCodes.VK_F4, new ProcKeyDelegate(ProcStageUp));
            break;

         case StressProgram.VK_F5:
            ProcFuncKey(KeyDown, KeyCodes.VK_F5, new ProcKeyDelegate(ProcEnterBp));
            break;

         case StressProgram.VK_F6:
            ProcFuncKey(KeyDown, KeyCodes.VK_F6, new ProcKeyDelegate(ProcSaveEcg));
            break;

         case StressProgram.VK_F7:
            ProcFuncKey(KeyDown, KeyCodes.VK_F7, new ProcKeyDelegate(ProcPrint));
            break;

         case StressProgram.VK_F8:
            ProcFuncKey(KeyDown, KeyCodes.VK_F8, new ProcKeyDelegate(ProcFreeze));
            break;

         case StressProgram.VK_F9:
            ProcFuncKey(KeyDown, KeyCodes.VK_F9, new ProcKeyDelegate(ProcRestingEcg));
            break;
         case StressProgram.VK_F10:
            ProcFuncKey(KeyDown, KeyCodes.VK_F10, new ProcKeyDelegate(ProcAdjustST));
            break;

         case StressProgram.VK_F11:
            ProcFuncKey(KeyDown, KeyCodes.VK_F11, new ProcKeyDelegate(ProcSettings));
            break;

         case StressProgram.VK_F12:
            ProcFuncKey(KeyDown, KeyCodes.VK_F12, new ProcKeyDelegate(ProcExit));
            break;

         // The space bar is marked processed only while the active form is a StressRtForm. No
         // action is run for it.
         case StressProgram.VK_SpaceBar:
            if ((StressRtForm.ActiveForm is StressRtForm) == false)
            {
               break;
            }
            else
            {
               m_WinHook.HookEventProcessed = true;
               break;
            }
         case StressProgram.VK_Alt_A:
            // The full lParam is passed on, cast to int, which keeps bit 29 for the Alt check in
            // ProcAltAlphaKey.
            ProcAltAlphaKey(KeyCodes.VK_A, KeyDown, (int)lParam);
            break;

         case StressProgram.VK_Alt_C:
            ProcAltAlphaKey(KeyCodes.VK_C, KeyDown, (int)lParam);
            break;

         case StressProgram.VK_Alt_E:
            ProcAltAlphaKey(KeyCodes.VK_E, KeyDown, (int)lParam);
            break;

         case StressProgram.VK_Alt_G:
            ProcAltAlphaKey(KeyCodes.VK_G, KeyDown, (int)lParam);
            break;

         case StressProgram.VK_Alt_L:
            ProcAltAlphaKey(KeyCodes.VK_L, KeyDown, (int)lParam);
            break;

         case StressProgram.VK_Alt_R:
            ProcAltAlphaKey(KeyCodes.VK_R, KeyDown, (int)lParam);
            break;

         case StressProgram.VK_Alt_S:
            ProcAltAlphaKey(KeyCodes.VK_S, KeyDown, (int)lParam);
            break;

         default:
            break;
         }
      }

      /// <summary>
      /// Bit 29 of lParam is the keyboard context code, which is set when Alt is held. Without it
      /// the letter is ignored and the hook event stays unprocessed.
      /// </summary>
      private void ProcAltAlphaKey(KeyCodes KeyCode, bool KeyDown, int State)
      {
         if ((State & 0x20000000) != 0x20000000)
         {
            // Alt key is not pressed -- ignore
            return;
         }
         ProcKeyDelegate DoAltKey = null;
         int KeyIndex = 0;
         // Each letter has its own slot from 0 to 6 in m_AltAlphaStates, a separate array from the
         // function keys. The slots follow the order A, C, G, L, R, S, E, not the alphabet.
         switch (KeyCode)
         {
         case KeyCodes.VK_A:
            DoAltKey = new ProcKeyDelegate(ProcAltA);
            KeyIndex = 0;
            break;

         case KeyCodes.VK_C:
            DoAltKey = new ProcKeyDelegate(ProcAltC);
            KeyIndex = 1;
            break;

         case KeyCodes.VK_G:
            DoAltKey = new ProcKeyDelegate(ProcAltG);
            KeyIndex = 2;
            break;

         case KeyCodes.VK_L:
            DoAltKey = new ProcKeyDelegate(ProcAltL);
            KeyIndex = 3;
            break;

         case KeyCodes.VK_R:
            DoAltKey = new ProcKeyDelegate(ProcAltR);
            KeyIndex = 4;
            break;

         case KeyCodes.VK_S:
            DoAltKey = new ProcKeyDelegate(ProcAltS);
            KeyIndex = 5;
            break;

         case KeyCodes.VK_E:
            DoAltKey = new ProcKeyDelegate(ProcAltE);
            KeyIndex = 6;
            break;

         default:
            DoAltKey = null;
            break;
         }
         if (DoAltKey == null)
         {
            throw new ArgumentOutOfRangeException("KeyCode", KeyCode,
               "Unknown key code passed to ProcAltAlphaKey()");
         }
         m_WinHook.HookEventProcessed = true;
         if (KeyIsDown(ref m_AltAlphaStates, KeyIndex, KeyDown))
         {
            DoAltKey();
         }
      }

      // Function that keeps track of the state of function keys
      // This function returns true when a key goes from up to down
      private bool KeyIsDown(ref FunctionKeyState[] Fcs, int KeyIdx, bool KeyDown)
      {
         bool IsDown = false;

         if (KeyDown)
         {
            if (Fcs[KeyIdx].KeyIsDown == false)
            {
               Fcs[KeyIdx].KeyIsDown = true;
               Fcs[KeyIdx].KeyIsUp = false;
               IsDown = true;
            }
         }
         else
         {
            if (Fcs[KeyIdx].KeyIsUp == false)
            {
               Fcs[KeyIdx].KeyIsDown = false;
               Fcs[KeyIdx].KeyIsUp = true;
            }
         }
         return IsDown;
      }


      /// <summary>
      /// Picks the group index for the current lead system: standard 12-lead or the other set.
      /// </summary>
      private void SetLeadGroup(STD_RT_LEADS Std12LeadIdx, CAB_RT_LEADS CabLeadIdx)
      {
         int GroupIdx;
         if (m_CurrentProfile.MiscSettings.Standard12Lead)
         {
            GroupIdx = (int)Std12LeadIdx;
         }
         else
         {
            GroupIdx = (int)CabLeadIdx;
         }

         // Assigning the index a ComboBox already has raises no SelectedIndexChanged event, so in
         // that case the group is given to RtEcgCtrl directly. Otherwise the change goes through
         // the combo box selection.
         if (GroupIdx == LeadGroupCb.SelectedIndex)
         {
            RtEcgCtrl.RtLeadGroup = GroupIdx;
         }
         else
         {
            LeadGroupCb.SelectedIndex = GroupIdx;
         }
      }


      private void ProcAltA()
      {
         SetLeadGroup(STD_RT_LEADS.STD_ALL_LEADS, CAB_RT_LEADS.CAB_ALL_LEADS);
      }

      private void ProcAltC()
      {
         SetLeadGroup(STD_RT_LEADS.STD_CHEST_LEADS, CAB_RT_LEADS.CAB_CHEST_LEADS);
         AvgBeatTabCtrl.SelectedIndex = 0;
         m_FreezeCtrl.ShowChestLeads();
         ChangeAverageBeatDisplays();
      }

      private void ProcAltE()
      {
         AvgBeatTabCtrl.SelectedIndex = 2;
      }

      private void ProcAltL()
      {
         SetLeadGroup(STD_RT_LEADS.STD_LIMB_LEADS, CAB_RT_LEADS.CAB_LIMB_LEADS);
         AvgBeatTabCtrl.SelectedIndex = 1;
         ChangeAverageBeatDisplays();
         m_FreezeCtrl.ShowLimbLeads();
      }

      /// <summary>
      /// Steps to the next lead group and wraps at the end. Example: with 3 groups, index 2 goes
      /// back to 0.
      /// </summary>
      private void ProcAltR()
      {
         int Idx = LeadGroupCb.SelectedIndex + 1;
         if (Idx > LeadGroupCb.Items.Count - 1)
         {
            Idx = 0;
         }
         LeadGroupCb.SelectedIndex = Idx;
         ChangeAverageBeatDisplays();
      }

      /// <summary>
      /// Alt+G and Alt+S reuse the button click handlers, so keyboard and mouse give the same
      /// result.
      /// </summary>
      private void ProcAltG()
      {
         GainButton_Click(this, new System.EventArgs());
      }

      private void ProcAltS()
      {
         SweepSpeed_Click(this, new System.EventArgs());
      }

      /// <summary>
      /// Steps back one pre-exercise stage, not below 0. It drops the last PreExerStages record and
      /// deletes the rhythm strips, average beats and BP samples tagged PreExercise with the name
      /// of the stage being returned to, so that stage's data is collected again. Example: from
      /// stage 2 to 1, the entries for stage 1's name are removed.
      /// </summary>
      private void OnPreExerciseStageDown()
      {
         m_CurrentStage--;
         if (m_CurrentStage < 0)
         {
            m_CurrentStage = 0;
         }
         int LastIdx = m_StressReport.PhaseAndStageInfo.PreExerStages.Count -1;
         if (LastIdx >= 0)
         {
            m_StressReport.PhaseAndStageInfo.PreExerStages.RemoveAt(LastIdx);
         }

         PreExerciseStage stage = (PreExerciseStage)m_CurrentProfile.PreExerciseStages[m_CurrentStage];

         // Remove any corresponding rhythm strips
         for (LastIdx = m_StressReport.RhythmStrips.Count - 1; LastIdx >= 0 ; LastIdx--)
         {
            RhythmStrip Strip = (RhythmStrip)m_StressReport.RhythmStrips[LastIdx];
            if (Strip.PhaseAndStage.Phase == PhaseType.PreExercise &&
               Strip.PhaseAndStage.Stage == stage.strStageName)
            {
               m_StressReport.RhythmStrips.RemoveAt(LastIdx);
            }
         }

         // Remove any corresponding average beats
         for (LastIdx = m_StressReport.AvgBeats.Count - 1; LastIdx >= 0 ; LastIdx--)
         {
            AvgBeat Beat = (AvgBeat)m_StressReport.AvgBeats[LastIdx];
            if (Beat.PhaseAndStage.Phase == PhaseType.PreExercise &&
               Beat.PhaseAndStage.Stage == stage.strStageName)
            {
               m_StressReport.AvgBeats.RemoveAt(LastIdx);
            }
         }

         // Remove any corresponding BP Sample
         for (LastIdx = m_StressReport.BpSamples.Count - 1; LastIdx >= 0 ; LastIdx--)
         {
            BpSample Sample = (BpSample)m_StressReport.BpSamples[LastIdx];
            if (Sample.PhaseAndStage.Phase == PhaseType.PreExercise &&
               Sample.PhaseAndStage.Stage == stage.strStageName)
            {
               m_StressReport.BpSamples.RemoveAt(LastIdx);
            }
         }

         // Restarts the stage timer and prompt, which can trigger a BP prompt, before the buttons
         // are updated for the new position.
         SetupPreExerciseStage();
         if (m_CurrentStage < (m_CurrentProfile.PreExerciseStages.Count - 1))
         {
            StageUp.Enabled = true;
         }
         if (m_CurrentStage == 0)
         {
            StageDown.Enabled = false;
         }
      }

      private void OnExerciseStageDown()
      {
         m_CurrentStage--;
         if (m_CurrentStage < 0)
         {
            m_CurrentStage = 0;
         }
         // Saves the stage information after the decrement and before the stage is set up again.
         SaveExerciseStageInfo();
         // Setup to resent stage timer
         if (m_CurProtocol.GetType() == typeof(RampSettings)) {
 			 RampSettings rampSettings = (RampSettings)m_CurProtocol;
	         m_StageSeconds = 0;
            TopBar.ElapsedStageTime = m_StageSeconds;
			 m_StageDuration = Convert.ToInt32(rampSettings.Duration.TotalSeconds);
		     // Reset protocol to initial values
		     m_CurSpeed = rampSettings.WarmUpSpeedInMph;
		     m_CurGrade = rampSettings.WarmUpGrade;
		     StageDown.Enabled = false; // Disable StageDown button
		     // Reset tretdmill controls
		     SetTreadmillGrade();
		     SetTreadmillSpeed();
		     m_strStageName = GenFunc.LoadString("Warmup");
		     TopBar.Stage = m_strStageName;
         } else {
            // For staged protocols the previous stage is rebuilt. StageUp is enabled whenever the
            // stage index is within the protocol's stage list.
            SetupExerciseStage();
            if (m_CurrentStage <= m_CurProtocol.Stages.Count - 1)
            {
               StageUp.Enabled = true;
            }
         }
      }

      /// <summary>
      /// Used by both F2 and the button. It does nothing while the button is disabled, so the key
      /// follows the same rules as the mouse. A stage hold is released before the stage changes,
      /// and outside pre-exercise the step needs OkToStartTreadmill.
      /// </summary>
      private void ProcStageDown()
      {
         if (StageDown.Enabled == false)
         {
            return;
         }
         if (m_StageHoldInProgress)
         {
            ReleaseStageHold();
         }
         if (m_CurrentPhase == PhaseType.PreExercise)
         {
            OnPreExerciseStageDown();
         }
         else
         {
            if (OkToStartTreadmill() == false)
            {
               return;
            }
            OnExerciseStageDown();
         }
      }

      private void StageDown_Click(object sender, System.EventArgs e)
      {
         ProcStageDown();
      }

      private void SetToStageHold()
      {
         m_StageHoldInProgress = true;
         StageHold.Text = GenFunc.LoadString("StageReleaseF3");
         StageHold.BackColor = Color.Yellow;
         StageHold.ForeColor =  Color.Black;
      }

      private void ReleaseStageHold()
      {
         m_StageHoldInProgress = false;
         StageHold.Text = GenFunc.LoadString("StageHoldF3");
         StageHold.BackColor = SystemColors.Control;
         StageHold.ForeColor = SystemColors.ControlText;
      }

      /// <summary>
      /// Toggles the hold. The button text and colours show which state it is in, and
      /// m_StageHoldInProgress holds the state.
      /// </summary>
      private void ProcStageHold()
      {
         if (StageHold.Enabled == false)
         {
            return;
         }
         if (m_StageHoldInProgress == false)
         {
            SetToStageHold();
         }
         else
         {
            ReleaseStageHold();
         }
      }

      private void StageHold_Click(object sender, System.EventArgs e)
      {
         ProcStageHold();
      }

      /// <summary>
      /// Reads the stage for the current m_CurrentStage, so the index has to be valid for
      /// PreExerciseStages. It resets the stage timer, shows the stage name and prompt, and
      /// requests BP if the stage asks for it. An automatic monitor starts only if it reports
      /// Ready.
      /// </summary>
      private void SetupPreExerciseStage()
      {
         PreExerciseStage stage = (PreExerciseStage)m_CurrentProfile.PreExerciseStages[m_CurrentStage];
         m_StageSeconds = 0;
         TopBar.Stage = stage.strStageName;
		 m_strStageName = stage.strStageName;
         TopBar.ElapsedStageTime = m_StageSeconds;
         SetUserPrompt(stage.strUserPrompt);
         if (stage.PromptBP == true)
         {
            if (m_AutoBpThd == null)
            {
               ProcEnterBp();
            }
            else
            {
               if (m_AutoBpThd.GetBpStatus() == AutoBpStatus.Ready)
               {
                  m_AutoBpThd.StartBp();
               }
            }
         }
      }

      /// <summary>
      /// Builds a rhythm strip from the frozen sample buffer, phase, stage, exercise level and
      /// filter settings. It is added to the report only when a report exists and OkToSave() allows
      /// it. Printing does not depend on saving: the strip can be printed without being stored.
      /// </summary>
      private void SaveRhythmStrip(bool PrintStrip, RhythmStripType St, bool Print12Plus1)
      {
         RhythmStrip Strip = new RhythmStrip();
         SetPhaseAndStage(Strip.PhaseAndStage);
         Strip.ExerciseLevel = GetExerciseLevel();
         m_FreezeCtrl.GetSampleStrip(ref Strip.EcgData);
         Strip.FilterSettings.Muscle = m_MuscleFilter;
         Strip.FilterSettings.AC     = AcCheck.Checked;
         Strip.FilterSettings.Drift  = DriftCheck.Checked;
         Strip.RealTime12Plus1RhythmStrip = Print12Plus1;
         if (m_AvgBeat != null)
         {
            // The ST measurements and the average beat are copied only when an average beat
            // exists. HR is set after the copy, so the strip always carries m_CurrentHr.
            m_AvgBeat.StMeas.CopyStMeas(Strip.StMeas);
            Strip.AverageBeat = m_AvgBeat.GetCopy();
         }
         Strip.StMeas.HR = m_CurrentHr;
         Strip.StripType = St;
         if (m_StressReport != null && OkToSave())
         {
            m_StressReport.RhythmStrips.Add(Strip);
            m_StressReport.Gain = m_Gain;
         }

         if (PrintStrip && m_RtPrintingThd != null)
         {
            m_RtPrintingThd.PrintRhythmStrip(Strip);
         }
      }


      /// <summary>
      /// Adds one page of a continuous rhythm printout. FirstPage tells the freeze control where to
      /// begin taking data. The page number comes from m_PagesNumber, which this method does not
      /// change, so the caller has to advance it between pages.
      /// </summary>
      private void SaveMoreRhythmStrip(bool PrintStrip, RhythmStripType St, bool FirstPage, Int16 TotalPages)
      {
         RhythmStrip Strip = new RhythmStrip();
         SetPhaseAndStage(Strip.PhaseAndStage);
         Strip.ExerciseLevel = GetExerciseLevel();
         
         m_FreezeCtrl.GetContinuousSampleStrip(ref Strip.EcgData, FirstPage);
         
         Strip.FilterSettings.Muscle = m_MuscleFilter;
         Strip.FilterSettings.AC     = AcCheck.Checked;
         Strip.FilterSettings.Drift  = DriftCheck.Checked;
         Strip.RealTimeRhythmStrip   = true;
         // Records the lead group shown on screen so that the strip can be drawn with the same
         // leads.
         Strip.RhythmLeadIdx         = (Int16) LeadGroupCb.SelectedIndex;
         Strip.PageNumber            = m_PagesNumber;
         Strip.TotalPages            = TotalPages;
         if (m_AvgBeat != null)
         {
            m_AvgBeat.StMeas.CopyStMeas(Strip.StMeas);
            Strip.AverageBeat = m_AvgBeat.GetCopy();
         }
         Strip.StMeas.HR = m_CurrentHr;
         Strip.StripType = St;
         if (m_StressReport != null && OkToSave())
         {
            m_StressReport.RhythmStrips.Add(Strip);
            m_StressReport.Gain = m_Gain;
         }

         if (PrintStrip && m_RtPrintingThd != null)
         {
            m_RtPrintingThd.PrintRhythmStrip(Strip);
         }
      }

      /// <summary>
      /// Blocks leaving the last pre-exercise stage of a treadmill test while the speed is still 0
      /// or less, until the user confirms a modal start dialog. Example: with 3 pre-exercise stages
      /// at index 2, 2+1 &gt;= 3, so the check runs. In all other cases the step is allowed.
      /// </summary>
      private bool PreExerciseStageUpOk()
      {
         bool StageUpOk = true;
         if (m_CurrentProfile.TestType == TestType.Treadmill)
         {
            if (m_CurrentStage+1 >= m_CurrentProfile.PreExerciseStages.Count)
            {
               if (m_CurSpeed <= 0)
               {
                  // Treadmill hasn't been started yet
                  TreadmillStartForm StartForm = new TreadmillStartForm();
                  StartForm.FormBorderStyle = FormBorderStyle.FixedDialog;
                  // The dialog position is given in base coordinates and scaled for the current
                  // display through m_Scaling.
                  StartForm.Location = new Point(m_Scaling.ScaleX(600), m_Scaling.ScaleY(400));
                  StartForm.ShowDialog();
                  if (StartForm.DialogResult == DialogResult.OK)
                  {
                     StageUpOk = true;
                  }
                  else
                  {
                     StageUpOk = false;
                  }
               }
            }
         }
         return StageUpOk;
      }
   }
}
