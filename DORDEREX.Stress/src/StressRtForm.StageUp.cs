/*
 * Drives the stress test forward one stage at a time when the stage-up control is pressed, and
 * handles the blood pressure, ECG save, print, freeze and resting ECG actions. ProcStageUp chooses
 * a handler by m_CurrentPhase. Hookup builds a fresh StressReport and starts learning. PreExercise
 * walks the profile's pre-exercise stages and then starts the exercise phase. Exercise steps
 * through the protocol's stages, or its warm-up and ramp, and Recovery ends an optional treadmill
 * cooldown. The handlers share m_CurrentStage, m_StageSeconds, m_PhaseSeconds and m_CurrentSecond,
 * and record finished stages into m_StressReport, which has to exist before any stage is recorded.
 */
using System;
using System.Drawing;
using System.Media;
using System.Windows.Forms;
using System.Runtime.InteropServices;
using DORDEREX.Quavedex.Standard.Wave;
using System.Reflection;
using DORDEREX;


namespace DORDEREX.Stress {
    internal partial class StressRtForm : Form {
        /// <summary>
        /// Returns false only when the stage index has run past the last pre-exercise stage, which
        /// tells ProcStageUp to start the exercise phase. When PreExerciseStageUpOk fails it
        /// returns true and changes nothing, so the press is absorbed.
        /// </summary>
        private bool OnPreExerciseStageUp() {
            bool bRetVal = true;

            // ProcStageUp ignores a disabled StageUp, so any press routed through it while the
            // check runs is dropped.
            StageUp.Enabled = false;
            if (!PreExerciseStageUpOk())
            {
                StageUp.Enabled = true;
                return (bRetVal);
            }
            StageUp.Enabled = true;
            // The stage being left is recorded only when the index is inside the stage list. An
            // index such as -1, before the first stage, records nothing.
            if (m_CurrentStage >= 0 && m_CurrentStage < m_CurrentProfile.PreExerciseStages.Count)
            {
                PreExerciseStage CurStage = (PreExerciseStage)m_CurrentProfile.PreExerciseStages[m_CurrentStage];
                if (m_StressReport != null)
                {
                    AvgBeat avgBeat;

                    if (m_AvgBeat != null)
                    {
                        // Wednesday, August 05, 2009. If user didn't have his
                        // average beat, don't add it to the report.
                        avgBeat = m_AvgBeat.GetCopy();
                        // The report gets the object returned by GetCopy, not m_AvgBeat itself,
                        // stamped with the current phase, stage and exercise level.
                        SetPhaseAndStage(avgBeat.PhaseAndStage);
                        avgBeat.ExerciseLevel = GetExerciseLevel();
                        avgBeat.Accepted = true;
                        m_StressReport.AvgBeats.Add(avgBeat);
                    }
                    StageInfo s = new StageInfo();
                    s.StageName = m_strStageName;
                    // Times are absolute test seconds. For example, at second 300 with 60 seconds
                    // spent in the stage, the entry runs from 240 to 300. Convert.ToInt16 throws
                    // once a value passes 32767.
                    s.StartTime = Convert.ToInt16(m_CurrentSecond - m_StageSeconds);
                    s.StopTime = Convert.ToInt16(m_CurrentSecond);
                    m_StressReport.PhaseAndStageInfo.PreExerStages.Add(s);
                    // The stage's own PrintRhythm flag decides whether this end-of-stage strip is
                    // printed as well as saved.
                    SaveRhythmStrip(CurStage.PrintRhythm, RhythmStripType.PreExercise, false);
                }
            }
            m_CurrentStage++;
            // Running past the last configured stage leaves m_CurrentStage at or past the stage
            // count. No setup is done for that index, because the exercise phase resets
            // m_CurrentStage to -1 anyway.
            if (m_CurrentStage >= m_CurrentProfile.PreExerciseStages.Count)
            {
                bRetVal = false;
            }
            else
            {
                // StageDown is switched on only from the second stage onward. Nothing here
                // switches it off.
                SetupPreExerciseStage();
                if (m_CurrentStage != 0)
                {
                    StageDown.Enabled = true;
                }
            }
            return (bRetVal);
        }

        /// <summary>
        /// m_CurSpeed is held in mph. Only the displayed value is converted for metric, and the
        /// device always receives mph.
        /// </summary>
        private void SetTreadmillSpeed() {

            // update speed display
            if (!m_CommonConfig.UsingMetric) {
                TopBar.Speed = m_CurSpeed;
            } else {
                TopBar.Speed = GenFunc.MphToKph(m_CurSpeed);
            }
            UpdateMets();

            // change treadmill
            if (null != m_TreadmillThd && !m_TreadmillStopped) {
                m_TreadmillThd.SetSpeed(m_CurSpeed);
            }
        }

        private void SetTreadmillGrade() {
            // update grade display
            TopBar.Grade = m_CurGrade;
            // change treadmill
            if (null != m_TreadmillThd && !m_TreadmillStopped) {
                m_TreadmillThd.SetGrade(m_CurGrade);
            }
        }

        /// <summary>
        /// Updates speed, grade and METs together for automatic cooldown. A TrackParkerThd gets its
        /// own AutoCoolDown command, and any other treadmill thread is sent the speed and grade
        /// directly.
        /// </summary>
        private void SetAutoCoolDown() {

            // update speed display
            if (!m_CommonConfig.UsingMetric) {
                TopBar.Speed = m_CurSpeed;
            } else {
                TopBar.Speed = GenFunc.MphToKph(m_CurSpeed);
            }
            TopBar.Grade = m_CurGrade;
            UpdateMets();

            // change treadmill
            if (null != m_TreadmillThd && !m_TreadmillStopped) {
                if (m_TreadmillThd is TrackParkerThd) {
                    ((TrackParkerThd)m_TreadmillThd).AutoCoolDown();
                } else {
                    m_TreadmillThd.SetSpeed(m_CurSpeed);
                    m_TreadmillThd.SetGrade(m_CurGrade);
                }
            }
        }

        /// <summary>
        /// The ramp protocol has two steps: m_CurrentStage -1 goes to 0 (warm-up), and 0 goes to 1
        /// (ramping). From stage 1 or higher it returns false and leaves the stage unchanged, which
        /// OnExerciseStageUp passes back to ProcStageUp.
        /// </summary>
        private bool OnRampStageUp() {
            bool bRetVal = true;

            if (m_CurrentStage <= 0)
            {
                m_CurrentStage++;
            }
            else
            {
                return (false);
            }
            RampSettings RampProtocol = (RampSettings)m_CurProtocol;
            if (m_CurrentStage == 0)
            {
                // Resting, get values from RampSettings
                m_StageSeconds = 0;
                TopBar.ElapsedStageTime = m_StageSeconds;
                m_StageDuration = Convert.ToInt32(RampProtocol.WarmUpDuration.TotalSeconds);

                // Wednesday, November 18, 2006, ramp speed have higher minimum.
                if (RampProtocol.WarmUpSpeedInMph < m_TreadmillThd.MinSpeed)
                {
                    // The raised minimum is written into the RampSettings object from
                    // m_CurProtocol, so that object keeps the raised warm-up speed.
                    RampProtocol.WarmUpSpeedInMph = m_TreadmillThd.MinSpeed;
                }
                m_CurSpeed = RampProtocol.WarmUpSpeedInMph;
                m_CurGrade = RampProtocol.WarmUpGrade;
                SetTreadmillGrade();
                SetTreadmillSpeed();
                m_strStageName = GenFunc.LoadString("Warmup");
                TopBar.Stage = m_strStageName;
            }
            else if (m_CurrentStage == 1)
            {
                // Ramping
                m_StageSeconds = 0;
                TopBar.ElapsedStageTime = m_StageSeconds;
                m_StageDuration = Convert.ToInt32(RampProtocol.Duration.TotalSeconds);
                // SetupRampProtocol works out the speed and grade step intervals for the ramp
                // duration and resets the step clocks to now.
                SetupRampProtocol();
                // no upward stage advance while ramping
                StageUp.Enabled = false;
                m_strStageName = GenFunc.LoadString("Ramping");
                TopBar.Stage = m_strStageName;
            }
            else {
                bRetVal = false;
            }
            return (bRetVal);
        }

        /// <summary>
        /// Turns a ramp protocol into step intervals in seconds, held in m_GIncInterval and
        /// m_SpeedIncInterval. A value of 0 is written when there is nothing to step. Any protocol
        /// type other than RampSettings is left untouched.
        /// </summary>
        private void SetupRampProtocol() {
            if (m_CurProtocol.GetType() != typeof(RampSettings)) {
                return;
            }
            RampSettings Ramp = (RampSettings)m_CurProtocol;
            // Wednesday, November 18, 2009. Use grade increments of 0.5%.
            double Grade = GenFunc.GradeFromRampMets(m_TargetMets, Ramp.SpeedInMph);
            if (Grade <= 0)
            {
                m_GIncInterval = 0;
            }
            else
            {
                if (Grade > MAX_GRADE)
                {
                    Grade = MAX_GRADE;
                }
                // For example, a 10% target over 600 seconds gives 20 steps, so the grade steps
                // every 30 seconds.
                double Increments = Grade * 2.0;
                m_GIncInterval = Convert.ToInt32(Math.Round(Ramp.Duration.TotalSeconds / Increments));
            }
            if (!Ramp.UseFixedSpeed) {

                // Wednesday, November 18, 2009. Use speed increments of 0.1 mph.
                double IncreasesRequired = Ramp.SpeedInMph - Ramp.WarmUpSpeedInMph;
                if (IncreasesRequired <= 0)
                {
                    m_SpeedIncInterval = 0;
                }
                else
                {
                    // For example, a warm-up of 2.0 mph and a ramp speed of 3.7 mph need 17 steps.
                    // Over 600 seconds that is 35.29, which Convert.ToInt32 rounds to 35 seconds.
                    int Num0pt1MphIncs = Convert.ToInt32(IncreasesRequired * 10.0);
                    m_SpeedIncInterval = Convert.ToInt32(Ramp.Duration.TotalSeconds / Num0pt1MphIncs);
                }
            } else {
                // With a fixed speed there is no speed stepping. The ramp speed is applied at
                // once, and only the grade climbs.
                m_CurSpeed = Ramp.SpeedInMph;
                SetTreadmillSpeed();
            }
            // Both step clocks start at the current second, so the first increments come one
            // interval after the ramp begins.
            m_LastSpeedIncTime = m_CurrentSecond;
            m_LastGradeIncTime = m_CurrentSecond;
        }

        /// <summary>
        /// Adds the stage being left to the exercise stages. Unlike the pre-exercise and recovery
        /// entries, its times are relative to the start of the exercise phase. It must run before
        /// m_strStageName and m_StageSeconds are reset for the next stage.
        /// </summary>
        private void SaveExerciseStageInfo() {
            // m_PhaseSeconds hasn't been updated yet
            StageInfo s = new StageInfo();
            s.StageName = m_strStageName;
            s.StartTime = Convert.ToInt16(m_PhaseSeconds - m_StageSeconds);
            s.StopTime = (short)m_PhaseSeconds;
            m_StressReport.PhaseAndStageInfo.ExerciseStages.Add(s);
        }

        /// <summary>
        /// Returns false at once if the start dialog is already open, so a second press cannot
        /// stack another one. It returns true without asking for non-treadmill tests, a running
        /// belt, or a zero speed. Otherwise it shows a modal TreadmillStartForm and returns true
        /// only on OK.
        /// </summary>
        private bool OkToStartTreadmill() {
            if (m_TreadmillFormDisplayed) {
                return false;
            }
            bool bRetVal = true;
            if (m_CurrentProfile.TestType != TestType.Treadmill) {
                return (bRetVal);
            }
            if (!m_TreadmillStopped) {
                return (bRetVal);
            }
            if (0 == m_CurSpeed) {
                return (bRetVal);
            }
            // The flag is set before ShowDialog and cleared after it returns, covering the whole
            // time the dialog is open.
            m_TreadmillFormDisplayed = true;
            TreadmillStartForm f = new TreadmillStartForm();
            f.FormBorderStyle = FormBorderStyle.FixedDialog;
            f.Location = new Point(m_Scaling.ScaleX(600), m_Scaling.ScaleY(400));
            f.ShowDialog();
            if (DialogResult.OK == f.DialogResult) {
                bRetVal = true;
            } else {
                bRetVal = false;
            }
            m_TreadmillFormDisplayed = false;
            return (bRetVal);
        }

        /// <summary>
        /// Returns false when there is no further stage. For a regular protocol it undoes the
        /// increment in that case, so m_CurrentStage stays on the last stage.
        /// </summary>
        private bool OnExerciseStageUp() {
            bool bRetVal = true;

            if (m_CurProtocol.GetType() == typeof(RampSettings)) {
                bRetVal = OnRampStageUp();
                return (bRetVal);
            }
            // Regular stage up while exercising.
            m_CurrentStage++;
            if (m_CurrentStage >= m_CurProtocol.Stages.Count) {
                m_CurrentStage--;
                return false;
            }
            if (m_CurrentStage != 0) {
                // Skipped for stage 0 because the first call comes from StartExercisePhase at -1,
                // with no earlier exercise stage. It runs before SetupExerciseStage, so the old
                // stage name and seconds are recorded.
                SaveExerciseStageInfo();
            }

            SetupExerciseStage();
            if (m_CurrentStage == m_CurProtocol.Stages.Count - 1) {
                // On the last stage the button is disabled, so the guard above is reached only
                // when the button state and stage count disagree.
                StageUp.Enabled = false;
            }
            return (bRetVal);
        }

        /// <summary>
        /// Applies m_CurrentStage of m_CurProtocol to the stage clock, the buttons, the stage name,
        /// the timed BP and rhythm schedule, and the device. The stage is cast to the class that
        /// matches the profile's TestType.
        /// </summary>
        private void SetupExerciseStage()
        {
            m_StageSeconds = 0;
            if (m_CurrentStage >= 1) {
                StageDown.Enabled = true;
            } else {
                StageDown.Enabled = false;
            }
            // The displayed stage number is one-based, so index 0 shows as stage 1.
            m_strStageName = String.Format(GenFunc.LoadString("StageNoFormat"), m_CurrentStage + 1);
            TopBar.Stage = m_strStageName;

            SetupTimedBpAndRhythmStrips();

            switch (m_CurrentProfile.TestType) {
                case TestType.Treadmill:
                    TreadmillStage Trm = (TreadmillStage)m_CurProtocol.Stages[m_CurrentStage];
                    m_StageDuration = Convert.ToInt32(Trm.Duration.TotalSeconds);
                    m_CurSpeed = Trm.SpeedInMph;
                    m_CurGrade = Trm.Grade;
                    // A belt stopped earlier in the test is restarted here and the zero-speed
                    // count is cleared. Speed and grade are sent after the restart, because
                    // SetTreadmillSpeed and SetTreadmillGrade skip a stopped belt.
                    if (m_TreadmillStopped) {
                        m_TreadmillStopped = false;
                        m_TreadmillThd.StartTreadmill();
                        m_SecondsOfZeroSpeed = 0;
                        ExerDevControl.DoStartTreadmill();
                    }
                    SetTreadmillGrade();
                    SetTreadmillSpeed();
                    // check for ramping
                    if (m_CurProtocol.RampThisProtocol) {
                        SetupTreadmillRamping();
                    }
                    break;

                case TestType.Ergometer:
                    ErgometerStage Erg = (ErgometerStage)m_CurProtocol.Stages[m_CurrentStage];
                    m_StageDuration = Convert.ToInt32(Erg.Duration.TotalSeconds);
                    m_CurWatts = Erg.Watts;
                    TopBar.Watts = m_CurWatts;
                    UpdateMets();
                    // check for ramping
                    if (m_CurProtocol.RampThisProtocol)
                    {
                        SetupErgometerRamping();
                    }
                    break;

                case TestType.Pharmacological:
                    PharmacologicalStage Pharm = (PharmacologicalStage)m_CurProtocol.Stages[m_CurrentStage];
                    m_StageDuration = Convert.ToInt32(Pharm.Duration.TotalSeconds);
                    // The display gets the dose rounded to an integer by Convert.ToInt32, while
                    // m_CurDose keeps the exact value.
                    TopBar.Dose = Convert.ToInt32(Pharm.Dose);
                    m_CurDose = Pharm.Dose;
                    break;
            }
        }

        /// <summary>
        /// Schedules the next blood pressure prompt and rhythm strip as absolute test seconds.
        /// Exercise stages each have their own entry, looked up by stage index. Recovery has a
        /// single setting. Any other phase returns without changing the schedule.
        /// </summary>
        private void SetupTimedBpAndRhythmStrips() {
            BpSettings Bp;
            RhythmSettings Rhythm;

            // Get settings for current phase and stage
            if (m_CurrentPhase == PhaseType.Exercise) {
                // A settings list shorter than the stage count leaves the later stages with null,
                // which turns that timer off.
                if (m_CurrentStage < m_CurrentProfile.ExercisePhase.BpSettings.Count) {
                    Bp = (BpSettings)m_CurrentProfile.ExercisePhase.BpSettings[m_CurrentStage];
                } else {
                    Bp = null;
                }
                if (m_CurrentStage < m_CurrentProfile.ExercisePhase.RhythmSettings.Count) {
                    Rhythm = (RhythmSettings)m_CurrentProfile.ExercisePhase.RhythmSettings[m_CurrentStage];
                } else {
                    Rhythm = null;
                }
            } else if (m_CurrentPhase == PhaseType.Recovery) {
                Bp = m_CurrentProfile.RecoveryPhase.BpSettings;
                Rhythm = m_CurrentProfile.RecoveryPhase.RhythmSettings;
            } else {
                return;
            }

            // Initialize things for blood pressure timer events
            if (Bp == null || !Bp.Enable) {
                // -1 as the next time and 0 as the interval mark the timer as off.
                m_NextBpPromptTime = -1;
                m_BpRepeatInterval = 0;
            } else {
                // For example, at test second 500 with a first prompt after 60 seconds, the prompt
                // is due at second 560.
                m_NextBpPromptTime = m_CurrentSecond + (int)Bp.FirstPromptTime.TotalSeconds;
                m_BpRepeatInterval = (int)Bp.RepeatInterval.TotalSeconds;
            }

            // Initialize things for rhythm strip timer events
            if (Rhythm == null || !Rhythm.Enable) {
                m_NextRhythmStripTime = -1;
                m_RhythmRepeatInterval = 0;
            } else {
                m_NextRhythmStripTime = m_CurrentSecond + (int)Rhythm.FirstRhythmTime.TotalSeconds;
                m_RhythmRepeatInterval = (int)Rhythm.RepeatInterval.TotalSeconds;
                // The print flag is updated only when rhythm strips are enabled. Otherwise the
                // earlier value remains.
                m_PrintTimedRhythmStrip = Rhythm.PrintStrip;
            }

            // Wednesday, July 26, 2006. It seems foolish to wait for the timer to come to their first event, that might not for 15 minutes.
            DoTimedBpPrompting();
            DoTimedRhythmStrips();
        }

        /// <summary>
        /// Spreads the change from this stage to the next over this stage's duration, in 0.1 mph
        /// speed steps and half-percent grade steps. The last stage has no next stage, so its
        /// intervals are set to 0 and nothing ramps.
        /// </summary>
        private void SetupTreadmillRamping()
        {
            if (m_CurrentStage > m_CurProtocol.Stages.Count - 2) {
                m_SpeedIncInterval = 0;
                m_GIncInterval = 0;
                return;
            }
            TreadmillStage Nextstage = (TreadmillStage)m_CurProtocol.Stages[m_CurrentStage + 1];
            TreadmillStage Thisstage = (TreadmillStage)m_CurProtocol.Stages[m_CurrentStage];

            double SpeedIncreaseRequired = Nextstage.SpeedInMph - Thisstage.SpeedInMph;
            if (SpeedIncreaseRequired <= 0) {
                m_SpeedIncInterval = 0;
            } else {
                // Wednesday, November 18, 2006. Use 0.1 mph steps
                int Num0pt1MphIncs = Convert.ToInt32(SpeedIncreaseRequired * 10.0);
                // For example, going from 1.7 to 2.5 mph over 180 seconds gives 8 steps and 22.5
                // seconds. Convert.ToInt32 rounds that half to the even value, 22.
                m_SpeedIncInterval = Convert.ToInt32(Thisstage.Duration.TotalSeconds / Num0pt1MphIncs);
            }

            // A falling or unchanged speed or grade is never ramped. The change for that quantity
            // then happens when the next stage is set up.
            double GradeIncreaseRequired = Nextstage.Grade - Thisstage.Grade;
            if (GradeIncreaseRequired <= 0) {
                m_GIncInterval = 0;
            } else {
                // For example, 10% to 12% grade gives 4 half-percent steps. A gap under 0.25%
                // rounds to 0 steps, and then the grade is not stepped.
                int NumIncrements = Convert.ToInt32(GradeIncreaseRequired * 2.0);
                m_GIncInterval = (NumIncrements == 0) ? 0 : Convert.ToInt32(Thisstage.Duration.TotalSeconds / NumIncrements);
            }
            m_LastSpeedIncTime = m_CurrentSecond;
            m_LastGradeIncTime = m_CurrentSecond;
        }

        /// <summary>
        /// Ramps watts in 1-watt steps across this stage's duration. On the last stage, or when
        /// watts do not rise, the interval is 0.
        /// </summary>
        private void SetupErgometerRamping()
        {
            if (m_CurrentStage > m_CurProtocol.Stages.Count - 2)
            {
                m_WattsIncInterval = 0;
                return;
            }
            ErgometerStage Nextstage = (ErgometerStage)m_CurProtocol.Stages[m_CurrentStage + 1];
            ErgometerStage Thisstage = (ErgometerStage)m_CurProtocol.Stages[m_CurrentStage];

            double WattsIncreaseRequired = Nextstage.Watts - Thisstage.Watts;

            // Ramp protocols don't decrease watts, only increase
            if (WattsIncreaseRequired > 0)
            {
                // For example, going from 50 to 75 watts over 180 seconds gives 7.2, which rounds
                // to a step every 7 seconds. The step clock is restarted only when there is
                // something to step.
                m_WattsIncInterval = Convert.ToInt32(Thisstage.Duration.TotalSeconds / WattsIncreaseRequired);
                m_LastWattsIncTime = m_CurrentSecond;
            }
            else
            {
                m_WattsIncInterval = 0;
            }
        }

        /// <summary>
        /// Sets the resting average beat on every average display, then moves into the exercise
        /// phase and its first stage. Without an average beat the user is asked first. Answering No
        /// returns before anything about the phase changes.
        /// </summary>
        private void StartExercisePhase()
        {
            if (m_AvgBeat != null) {
                AvgBeat0.SetRestingAvg(m_AvgBeat);
                for (int i = 0; i < m_AvgDisplays.Length; i++) {
                    m_AvgDisplays[i].SetRestingAvg(m_AvgBeat);
                }
                ExpAvgBeatDisplay.SetRestingAvg(m_AvgBeat);
            } else
            {
                System.Windows.Forms.DialogResult Rtn = MessageBox.Show(GenFunc.LoadString("NoAverageBeat"),
                    GenFunc.LoadString("AverageBeatError"), MessageBoxButtons.YesNo);
                if (Rtn == System.Windows.Forms.DialogResult.No)
                {
                    return;
                }
            }
            m_CurrentPhase = PhaseType.Exercise;
            m_PhaseSeconds = 0;
            
            // The exercise start is stored as an absolute test second. Later exercise stage times
            // are relative to it, through m_PhaseSeconds.
            m_StressReport.PhaseAndStageInfo.ExerciseStartSeconds = Convert.ToInt16(m_CurrentSecond);
            SetPhaseNameDisplay();
            m_StageDisplayEnabled = true;
            TopBar.EnableStageDisplay(true);
            m_StageSeconds = 0;
            // -1 makes the increment in OnExerciseStageUp, or in OnRampStageUp, land on the first
            // stage or warm-up.
            m_CurrentStage = -1;
            SetupButtonsForCurrentPhase();
            Protocol.Text = m_CurrentProfile.ExercisePhase.strProtocolName;
            ClearUserPrompt();
            // The protocol is looked up by the profile's protocol name. It must be set before
            // OnExerciseStageUp, which reads m_CurProtocol.
            m_CurProtocol = (ProtocolSettings)m_StressConfig.Protocols[m_CurrentProfile.ExercisePhase.strProtocolName];
            if (m_CurrentProfile.TestType == TestType.Treadmill) {
                // Marking the belt as running here means SetupExerciseStage takes no restart path
                // and sends the first stage's speed and grade straight to the treadmill.
                m_TreadmillStopped = false;
                ExerDevControl.DoStartTreadmill();
            }
            OnExerciseStageUp();
            ChangePhaseForCharts();
        }

        /// <summary>
        /// Starts each real-time chart's new phase from the last known blood pressure, ST level and
        /// slope, and heart rate.
        /// </summary>
        private void ChangePhaseForCharts()
        {
            m_RtBpChart.InitForNewPhase(m_SystolicBP, m_DiastolicBP);
            m_RtStChart.InitForNewPhase(m_LastStLevel, m_LastStSlope);
            m_RtHrChart.InitForNewPhase(m_LastHrValue);
        }

        /// <summary>
        /// Leaves any cooldown and ends treadmill activity according to the recovery phase's stop
        /// type. After it, m_CurrentStage is -1, so OnRecoveryStageUp does nothing on later
        /// presses.
        /// </summary>
        private void EnterFinalTreadmillRecovery() {
            StageUp.Enabled = false;
            TopBar.EnableStageDisplay(false);
            TopBar.ElapsedStageTime = 0;
            m_StageDisplayEnabled = false;
            m_CurrentStage = -1;
            m_strStageName = "";

            RecoveryPhase rPhase = m_CurrentProfile.RecoveryPhase;

            // check for crashing the belt
            if (rPhase.StopType == TreadmillStopType.StopBelt) {
                OnStopTreadmill(this, new EventArgs());
                ExerDevControl.DoStopTreadmill();

            } else if (rPhase.StopType == TreadmillStopType.GradualStop) {
                // The gradual-stop step counter is reset before the first step is taken, and only
                // then is the stop marked as in progress.
                m_CurGradualStep = 0;
                DoGradualStop();
                m_GradualStopInProgress = true;

            } else // manual stop of treadmill
            {
                DoCompleteStop();
            }
        }

        /// <summary>
        /// Ends exercise and begins recovery. The final exercise stage must be saved, and the phase
        /// duration stored, before m_PhaseSeconds and the stage are reset below.
        /// </summary>
        private void StartRecoveryPhase()
        {
            m_ManualMode = false;
            SaveExerciseStageInfo();
            m_StressReport.PhaseAndStageInfo.ExercisePhaseDuration = (short)m_PhaseSeconds;
            m_StressReport.PhaseAndStageInfo.RecoveryStartSeconds = (short)m_CurrentSecond;
            m_CurrentPhase = PhaseType.Recovery;
            SetupButtonsForCurrentPhase();
            m_PhaseSeconds = 0;
            SetPhaseNameDisplay();
            TopBar.ElapsedPhaseTime = m_PhaseSeconds;
            m_CurrentStage = -1;
            m_StageSeconds = 0;

            // treadmill recovery ?
            if (m_CurrentProfile.TestType == TestType.Treadmill) {
                RecoveryPhase rPhase = m_CurrentProfile.RecoveryPhase;
                if (rPhase.StopType == TreadmillStopType.StopBelt) {

                    // cooldown is this special recovery stage #0 of in treadmill recovery
                    if (rPhase.EnableCoolDown) {
                        m_strStageName = GenFunc.LoadString("Cooldown");
                        TopBar.Stage = m_strStageName;
                        m_CurrentStage = 0;
                        m_StageDuration = Convert.ToInt32(rPhase.CoolDownDuration.TotalSeconds);

                        // set cooldown speed
                        if (rPhase.AutoCoolDown) {
                            // Automatic cooldown runs at the treadmill's minimum speed and zero
                            // grade. Otherwise the recovery phase's configured speed and grade are
                            // used.
                            m_CurSpeed = m_TreadmillThd.MinSpeed;
                            m_CurGrade = 0;
                            SetAutoCoolDown();
                        } else {
                            m_CurSpeed = rPhase.SpeedInMph;
                            m_CurGrade = rPhase.Grade;
                            SetTreadmillGrade();
                            SetTreadmillSpeed();
                        }
                        StageHold.Enabled = true;
                        StageUp.Enabled = true;
                        m_StageIsCooldown = true;
                    } else {
                        EnterFinalTreadmillRecovery();
                    }
                } else {
                    EnterFinalTreadmillRecovery();
                }
            } else {
                // ergometer or pharmacological recovery

                StageUp.Enabled = false;
                TopBar.EnableStageDisplay(false);
                m_strStageName = "";
                TopBar.ElapsedStageTime = 0;
                m_StageDisplayEnabled = false;

                // hide Watts or Dose
                // Wednesday, August 01, 2007. Use new dedicated display for ergo watts
                if (m_CurrentProfile.TestType == TestType.Ergometer)
                {
                    // Ergometer tests clear the watts, and any other non-treadmill test clears the
                    // dose.
                    m_CurWatts = 0;
                    TopBar.Watts = 0;
                }
                else
                {
                    m_CurDose = 0;
                    TopBar.Dose = Convert.ToInt32(m_CurDose);
                }
            }
            ChangePhaseForCharts();
            // With the phase now set to Recovery, this picks up the recovery BP and rhythm
            // settings rather than an exercise stage's.
            SetupTimedBpAndRhythmStrips();
        }

        /// <summary>
        /// Acts only on cooldown stage 0. It records the cooldown in absolute test seconds, then
        /// enters final treadmill recovery.
        /// </summary>
        private void OnRecoveryStageUp()
        {
            if (m_CurrentStage == 0)
            {
                StageInfo s = new StageInfo();
                s.StageName = m_strStageName;
                s.StartTime = Convert.ToInt16(m_CurrentSecond - m_StageSeconds);
                s.StopTime = (short)m_CurrentSecond;
                m_StressReport.PhaseAndStageInfo.RecoveryStages.Add(s);
                EnterFinalTreadmillRecovery();
            }
        }



        /// <summary>
        /// Leaves hookup by turning on ECG processing and starting beat learning. The stage-up
        /// control stays disabled from here, so it must be enabled again elsewhere before the next
        /// press can act.
        /// </summary>
        private void OnHookupStageUp()
        {
            m_ProcessEcg = true;
            StageUp.Enabled = false;
            Settings.Visible = false;
            SetUserPrompt(GenFunc.LoadString("LearningPleaseWait"));
            TopBar.Phase = GenFunc.LoadString("Learning");
			// The same stored integer is cast to both lead-group enums. The freeze control is
			// switched only for the chest and limb values.
			SetLeadGroup((STD_RT_LEADS)m_CurrentProfile.MiscSettings.RtLeadGroup, (CAB_RT_LEADS)m_CurrentProfile.MiscSettings.RtLeadGroup);
			ChangeAverageBeatDisplays();
            if (m_CurrentProfile.MiscSettings.RtLeadGroup == (int)STD_RT_LEADS.STD_CHEST_LEADS)
            {
                m_FreezeCtrl.ShowChestLeads();
            }
            else if (m_CurrentProfile.MiscSettings.RtLeadGroup == (int)STD_RT_LEADS.STD_LIMB_LEADS)
            {
                m_FreezeCtrl.ShowLimbLeads();
            }
            // The report is created before learning starts, so the stage and average-beat records
            // made later in pre-exercise have a report to write to.
            InitializeStressReport();
            m_RtSerialThd.StartLearning();
        }


        /// <summary>
        /// Builds a new StressReport for this test, replacing any earlier one, and fills in
        /// institution, patient, version, date and ST settings. The freeze control and a new
        /// printing thread are handed this report.
        /// </summary>
        private void InitializeStressReport()
        {
            m_StressReport = new StressReport(m_IsDemoMode);
            m_StressReport.InstitutionAddress = m_CommonConfig.InstitutionAddress;
            m_StressReport.InstitutionName = m_CommonConfig.InstitutionName;
            m_StressReport.PatientData = m_PatientData;
            Version Version = Assembly.GetExecutingAssembly().GetName().Version;
            // Only the major, minor and build parts of the running assembly's version are kept,
            // for example "3.2.150".
            m_StressReport.SoftwareVersion = String.Format("{0}.{1}.{2}", Version.Major, Version.Minor, Version.Build);
            m_StressReport.TestData.TestDate = DateTime.Now;
            m_StressReport.TestData.UserSTMeasPt = m_CurrentProfile.StSettings.StMeasPoint;
            m_StressReport.TestData.UserDefinedInterval = Convert.ToInt16(m_CurrentProfile.StSettings.UserDefinedInterval);
            m_StressReport.TestData.Standard12Lead = m_CurrentProfile.MiscSettings.Standard12Lead;
            // The heart rate, VE count and status trends are each allocated with
            // MAX_STORED_SECONDS entries.
            m_StressReport.HrTrend = new short[MAX_STORED_SECONDS];
            // Wednesday, October 10, 2007. Add tally of VE's
            m_StressReport.VeCountTrend = new short[MAX_STORED_SECONDS];
            m_StressReport.Status = new short[MAX_STORED_SECONDS];
            // The device trend matches the test type. Any other test type leaves DeviceTrend as
            // the report constructor set it.
            switch (m_CurrentProfile.TestType) {
                case TestType.Treadmill:
                    TreadmillTrend tt = new TreadmillTrend(MAX_STORED_SECONDS);
                    m_StressReport.DeviceTrend = tt;
                    break;
                case TestType.Ergometer:
                    ErgoTrend et = new ErgoTrend(MAX_STORED_SECONDS);
                    m_StressReport.DeviceTrend = et;
                    break;
                case TestType.Pharmacological:
                    PharmTrend pt = new PharmTrend(MAX_STORED_SECONDS);
                    m_StressReport.DeviceTrend = pt;
                    break;
            }
            m_FreezeCtrl.InitPhaseStageInfo(m_StressReport.PhaseAndStageInfo);
            m_RtPrintingThd = new RtPrintingThd(m_StressReport, m_IQmarkStress, this);
        }

        /// <summary>
        /// Shared entry point for a stage advance. A disabled StageUp blocks every phase, so the
        /// button's state is the single gate.
        /// </summary>
        private void ProcStageUp() {
            if (!StageUp.Enabled) {
                return;
            }

            // Wednesday, August 08, 2007. I believe this is OK, but if I don't reset this,
            // the timed BP prompt remains in hold, and does not go away until user manually
            // releases it after one manual stage up.
            if (m_StageHoldInProgress)
            {
                ReleaseStageHold();
            }
            // Any manual stage advance clears manual mode, whatever the phase.
            m_ManualMode = false;
            bool bRetVal;
            switch (m_CurrentPhase) {
                case PhaseType.Hookup:
                    OnHookupStageUp();
                    break;
                case PhaseType.PreExercise:

                    bRetVal = OnPreExerciseStageUp();

                    if (bRetVal == false) {
                        StartExercisePhase();
                    }
                    break;
                case PhaseType.Exercise:
                    // A declined treadmill start dialog cancels the whole advance, and the stage
                    // stays where it was.
                    if (!OkToStartTreadmill()) {
                        return;
                    }
                    bRetVal = OnExerciseStageUp();
                    break;
                case PhaseType.Recovery:
                    OnRecoveryStageUp();
                    break;
            }
        }

        private void StageUp_Click(object sender, EventArgs e) {
            ProcStageUp();
        }

        /// <summary>
        /// Opens the modal blood pressure form, seeded with the current values and the automatic BP
        /// thread. The last argument tells the form whether a reading has been entered before.
        /// m_BpFormDisplayed blocks a second form until this one closes.
        /// </summary>
        private void ProcEnterBp() {
            if (!EnterBp.Enabled) {
                return;
            }
            if (m_BpFormDisplayed) {
                return;
            }
            // Tuesday, May 12, 2009. Don't allow prompting while BP is in process.
            m_BpFormDisplayed = true;
            BpForm f = new BpForm(m_SystolicBP, m_DiastolicBP, m_AutoBpThd, (m_BpEnteredTime != 0));
            f.FormBorderStyle = FormBorderStyle.FixedDialog;
            // Center form on screen, except when normally hidden RT-ECG is expanded,
            // In that case center it on screen portion not covered by RT-ECG.
            if (m_IsExpanded)
            {
                f.Location = new Point(RtEcgCtrl.Right, Height / 2);
            }
            else
            {
                f.Location = new Point(m_Scaling.ScaleX(600), m_Scaling.ScaleY(400));
            }

            DialogResult Rtn = f.ShowDialog();
            if (Rtn == DialogResult.OK) {

                m_SystolicBP = f.SystolicBP;
                m_DiastolicBP = f.DiastolicBP;
                // CorrectLastMeas from the form decides whether the entry replaces the last
                // reading or adds a new one.
                UpdateBpDisplays(f.CorrectLastMeas);
            }
            // Tuesday, May 12, 2009. Allow this form to display from now on.
            m_BpFormDisplayed = false;
        }

        /// <summary>
        /// Shows the blood pressure and double product, saves the sample, and updates the chart. A
        /// correction replaces the last chart point and keeps m_BpEnteredTime. A new reading stamps
        /// the time and adds a point at the current phase second.
        /// </summary>
        private void UpdateBpDisplays(bool fCorrectLastMeas) {

            TopBar.SetBloodPressure(m_SystolicBP, m_DiastolicBP);
            int Dp = CalcDp(m_SystolicBP, m_CurrentHr);
            TopBar.DoubleProduct = Dp;

            SaveBpSample(m_SystolicBP, m_DiastolicBP, Dp, fCorrectLastMeas);
            if (fCorrectLastMeas) {

                m_RtBpChart.CorrectLastBp(m_SystolicBP, m_DiastolicBP);
            } else {
                m_BpEnteredTime = m_CurrentSecond;
                m_RtBpChart.AddSeriesPoint(m_PhaseSeconds, m_SystolicBP, m_DiastolicBP);
                // When the BP chart's time base grows past the ST chart's, the ST and HR charts
                // are widened to match, keeping the three charts aligned.
                if (m_RtBpChart.TimeBase > m_RtStChart.TimeBase)
                {
                    m_RtStChart.TimeBase = m_RtBpChart.TimeBase;
                    m_RtHrChart.TimeBase = m_RtBpChart.TimeBase;
                }
            }
        }

        /// <summary>
        /// Integer division truncates. For example, 145 systolic at 97 bpm gives 14065 / 100 = 140.
        /// </summary>
        private int CalcDp(int Systolic, int Hr) {
            return (Systolic * Hr) / 100;
        }

        /// <summary>
        /// Stamps the current phase, phase seconds, stage name and stage seconds. Seconds above
        /// 32767 make Convert.ToInt16 throw.
        /// </summary>
        private void SetPhaseStageData(PhaseStageData Psd) {
            Psd.Phase = m_CurrentPhase;
            Psd.PhaseTime = Convert.ToInt16(m_PhaseSeconds);
            Psd.Stage = m_strStageName;
            Psd.StageTime = Convert.ToInt16(m_StageSeconds);
        }

        /// <summary>
        /// With no report nothing is saved. New samples must also pass OkToSave, while corrections
        /// skip that check.
        /// </summary>
        private void SaveBpSample(int Systolic, int Diastolic, int Dp, bool fCorrLastMeas) {
            if (m_StressReport == null) {
                return;
            }
            if (!fCorrLastMeas) {
                if (!OkToSave()) {
                    return;
                }
            }
            BpSample Bps;
            int BpCount = m_StressReport.BpSamples.Count;
            // A correction changes only the pressures and double product of the newest sample,
            // keeping its HR and phase and stage stamp. With no samples yet, a correction is
            // stored as a new sample.
            if (fCorrLastMeas && BpCount > 0) {
                Bps = (BpSample)m_StressReport.BpSamples[BpCount - 1];
                Bps.Systolic = Convert.ToInt16(Systolic);
                Bps.Diastolic = Convert.ToInt16(Diastolic);
                Bps.DP = Convert.ToInt16(Dp);
            } else {
                Bps = new BpSample();
                SetPhaseStageData(Bps.PhaseAndStage);
                Bps.Systolic = Convert.ToInt16(Systolic);
                Bps.Diastolic = Convert.ToInt16(Diastolic);
                Bps.HR = Convert.ToInt16(m_CurrentHr);
                Bps.DP = Convert.ToInt16(Dp);
                m_StressReport.BpSamples.Add(Bps);
            }
        }

        private void EnterBp_Click(object sender, EventArgs e) {
            ProcEnterBp();
        }
        /// <summary>
        /// Saves a manual rhythm strip. SaveAndPrintEcg decides whether it is printed too. The
        /// button is disabled and the time stored, so it can be enabled again later.
        /// </summary>
        private void ProcSaveEcg()
        {
            if (!SaveEcg.Enabled)
            {
                return;
            }
            SaveEcg.Enabled = false;
            m_SaveEcgDisabledTime = m_CurrentSecond;
            if (m_CurrentProfile.ReportSettings.SaveAndPrintEcg) {
                SaveRhythmStrip(true, RhythmStripType.Manual, true);
            } else {
                SaveRhythmStrip(false, RhythmStripType.Manual, true);
            }
        }

        private void SaveEcg_Click(object sender, EventArgs e) {
            ProcSaveEcg();
        }

        /// <summary>
        /// Prints manual ECG in one of three modes, set in the report settings. Continuous mode
        /// toggles on each press. The 30-second and default modes run once per press and disable
        /// the button.
        /// </summary>
        private void ProcPrint() {
            if (m_CurrentProfile.ReportSettings.RhythmStripContinuous) {
                // continuous: 10 seconds
                if (!m_InContinuousPrint) {
                    Print.Text = GenFunc.LoadString("StopPrintECG");
                    Print.BackColor = Color.Yellow;
                    Print.ForeColor = Color.Black;
                    m_InContinuousPrint = true;
                    // finish 1 page every 10 seconds
                    TenSecondTimer.Interval = 10115;
                    TenSecondTimer.Start();
                    m_PagesNumber = 1;
                    SaveMoreRhythmStrip(true, RhythmStripType.Manual, true, 10);
                } else {
                    // Stopping takes thisLock around the state change, so it does not interleave
                    // with other code holding the same lock. It also disables Print.
                    lock(thisLock)
                    {
                    Print.Text = GenFunc.LoadString("StartPrintECG");
                    Print.BackColor = System.Drawing.SystemColors.Control;
                    Print.ForeColor = SystemColors.ControlText;
                    m_InContinuousPrint = false;
                    Print.Enabled = false;
                    }
                }
            } else if (m_CurrentProfile.ReportSettings.RhythmStrip30Seconds) {
                // 30 seconds
                if (!Print.Enabled) {
                    return;
                }
                Print.Enabled = false;
                m_PrintEcgDisabledTime = m_CurrentSecond;
                TenSecondTimer.Interval = 10000;
                TenSecondTimer.Start();
                // Two more pages are expected after the immediate one, at 10-second ticks.
                m_PagesToPrint = 2;
                m_PagesNumber = 1;
                SaveMoreRhythmStrip(true, RhythmStripType.Manual, true, 3);
            } else {
                // default is 5 seconds
                if (!Print.Enabled) {
                    return;
                }
                m_PagesNumber = 1;
                Print.Enabled = false;
                m_PrintEcgDisabledTime = m_CurrentSecond;
                SaveMoreRhythmStrip(true, RhythmStripType.Manual, true, 1);
            }
        }

        private void Print_Click(object sender, EventArgs e) {
            ProcPrint();
        }

        /// <summary>
        /// Toggles the freeze view. AdjustST is off while frozen and comes back on unfreeze only
        /// when an average beat exists.
        /// </summary>
        private void ProcFreeze() {
            if (!Freeze.Enabled) {
                return;
            }
            if (!m_FreezeCtrl.Visible) {
                m_FreezeCtrl.Show();
                Freeze.Text = GenFunc.LoadString("UnfreezeF8");
                // Saturday, June 13, 2009. Checking validity of cursor too soon after unfreeze
                // results in wild asynchronous results.
                AdjustST.Enabled = false;
            } else {
                m_FreezeCtrl.Hide();
                Freeze.Text = GenFunc.LoadString("FreezeF8");
                if (null != m_AvgBeat) {
                    AdjustST.Enabled = true;
                }
            }
        }

        /// <summary>
        /// The freeze control's hide request goes through the same toggle. With the view visible,
        /// that toggle hides it and restores the button text.
        /// </summary>
        private void FreezeCtrl_HideEvent(object sender, EventArgs e) {
            ProcFreeze();
        }

        /// <summary>
        /// Handles a frozen strip that is to be saved or printed. Only an exact SavePrintEventArgs
        /// is accepted. The strip is matched with the report's average beat closest in time within
        /// the same phase.
        /// </summary>
        private void FreezeCtrl_SavePrintEvent(object sender, EventArgs e) {

            if (e.GetType() != typeof(SavePrintEventArgs)) {
                return;
            }
            SavePrintEventArgs se = (SavePrintEventArgs)e;
            if (m_StressReport != null) {
                // Test if average beat is still valid, and that is matches time 
                // on this rhythm strip.
                AvgBeat Avg = null;
                AvgBeat BestAvg = null;
                int LowestTimeDiff = Int32.MaxValue;
                for (int i = 0; i < m_StressReport.AvgBeats.Count; i++) {
                    Avg = (AvgBeat)m_StressReport.AvgBeats[i];
                    if (Avg.PhaseAndStage.Phase == se.RhyStrip.PhaseAndStage.Phase) {
                        int time = Math.Abs(Avg.PhaseAndStage.PhaseTime - se.RhyStrip.PhaseAndStage.PhaseTime);
                        // Strict less-than means that when two beats are equally close, the
                        // earlier one in the list wins.
                        if (time < LowestTimeDiff) {
                            // user has rhythm and average beat from the same stage
                            LowestTimeDiff = time;
                            BestAvg = Avg;
                        }
                    }
                }
                if (null != BestAvg) {
                    // ST measurements are copied between the chosen beat and the strip, and the
                    // strip gets a clone of that beat's exercise level and a GetCopy of the beat.
                    BestAvg.StMeas.CopyStMeas(se.RhyStrip.StMeas);
                    se.RhyStrip.ExerciseLevel = (ExerciseLevel)BestAvg.ExerciseLevel.Clone();
                    se.RhyStrip.AverageBeat = BestAvg.GetCopy();
                }
                m_StressReport.Gain = m_Gain;
            }
            // Update ac and drift settings again, since they might have changed since the data was frozen
            se.RhyStrip.FilterSettings.AC = AcCheck.Checked;
            se.RhyStrip.FilterSettings.Drift = DriftCheck.Checked;
            se.RhyStrip.FilterSettings.Muscle = m_MuscleFilter;
            if (se.SaveStrip && null != m_StressReport) {
                // A strip with an uninitialised phase is not stored, although it can still be
                // printed.
                if (se.RhyStrip.PhaseAndStage.Phase != PhaseType.Uninit) {
                    m_StressReport.RhythmStrips.Add(se.RhyStrip);
                }
            }
            if (se.PrintStrip && null != m_RtPrintingThd) {
                m_RtPrintingThd.PrintRhythmStrip(se.RhyStrip);
            }
        }

        private void Freeze_Click(object sender, EventArgs e) {
            ProcFreeze();
        }

        /// <summary>
        /// RestingEcg has two roles. As the recovery button, it saves the peak-exercise strip and
        /// starts recovery. Otherwise it fills the report's resting ECG with the current phase,
        /// exercise level, sample strip and filter settings, then starts analysis on a
        /// RestingEcgThd.
        /// </summary>
        private void ProcRestingEcg() {
            if (!RestingEcg.Enabled) {
                return;
            }
            // RestingEcgButton1 button could be labled RestingEcg or StartRecov.
            if (m_RestingEcgButtonIsRecovery) {
                // kludge to clear cooldown recovery ST adjust display if this stage has one
                if (m_StageHoldInProgress){
                    ReleaseStageHold();
                }
                // Wednesday, August 08, 2007. Whoa, forget the peak strip, this stage-up
                // launches recovery!
                SaveRhythmStrip(m_CurrentProfile.ExercisePhase.PrintPeakStrip, RhythmStripType.PeakExercise, false);
                ClearUserPrompt();
                StartRecoveryPhase();
            } else {
                // The button is disabled before analysis starts, so the resting ECG can only be
                // taken once per press.
                RestingEcg.Enabled = false;
                RestingEcg Rp = m_StressReport.RestingEcgReport;
                SetPhaseAndStage(Rp.PhaseAndStage);
                Rp.ExerciseLevel = GetExerciseLevel();

                m_FreezeCtrl.GetSampleStrip(ref Rp.EcgData);
                Rp.FilterSettings.Muscle = m_MuscleFilter;
                Rp.FilterSettings.AC = AcCheck.Checked;
                Rp.FilterSettings.Drift = DriftCheck.Checked;
                if (null != m_AvgBeat) {
                    // User's latest ST measurement points.
                    m_AvgBeat.StMeas.CopyStMeas(Rp.StMeas);
                } else {
                    // Just record HR and skip ST.
                    Rp.StMeas.HR = m_CurrentHr;
                }
                // AnalysisDoneCallBack is handed to the analysis thread and runs when analysis
                // completes.
                m_RestingEcgThd = new RestingEcgThd(m_PatientData, m_StressReport.RestingEcgReport,
                    new SimpleCallBack(AnalysisDoneCallBack));
            }
        }
        /// <summary>
        /// BeginInvoke queues AnalysisDone onto the form's UI thread and returns without waiting,
        /// so the callback can be raised from any thread.
        /// </summary>
        private void AnalysisDoneCallBack() {
            BeginInvoke(new SimpleCallBack(AnalysisDone));
        }

    }
}
