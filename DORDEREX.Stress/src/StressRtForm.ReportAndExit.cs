/*
 * Handles the later parts of the real-time stress screen: the resting ECG results dialog, manual
 * adjustment of the isoelectric and J reference points, the settings dialog, manual treadmill,
 * ergometer and dose changes, lead selection for the ST trend, and filter and printer status
 * updates. Exiting is queued through BeginInvoke to DoProcExit, which stops the worker threads and
 * the treadmill. If a test ran, DoProcExit then calls BuildStressReport, which records the last
 * stage and trims the trends to the stored seconds. It also fills the test summary, sorts rhythm
 * strips and drops outlying average beats before analysis. GetStressReport then returns that
 * report, or null when the test never left pre-exercise.
 */
using System;
using System.Collections;
using System.Drawing;
using System.Windows.Forms;

namespace DORDEREX.Stress
{
    internal partial class StressRtForm : System.Windows.Forms.Form
    {
        /// <summary>
        /// Runs when resting analysis finishes. The null check makes a second call do nothing once
        /// the thread reference has been cleared. The results dialog is modal, so the RestingEcg
        /// button is enabled again only after that dialog closes.
        /// </summary>
        private void AnalysisDone()
        {
            if (m_RestingEcgThd == null)
            {
                return;
            }
            m_RestingEcgThd.EndThread(0);
            m_RestingEcgThd = null;
            // The results dialog reads the resting report that the resting thread filled, so the
            // thread is ended before the dialog is built.
            RestingResults rr = new RestingResults(m_StressReport.RestingEcgReport);
            rr.PrintRestingEcg += new System.EventHandler(this.OnPrintRestingEcg); ;
            rr.FormBorderStyle = FormBorderStyle.FixedDialog;
            {
                // The dialog is aligned with the right edge of the form and with the top of the
                // average-beat tab control in screen coordinates.
                Point p = this.PointToScreen(AvgBeatTabCtrl.Location);
                rr.Location = new Point(this.Width - rr.Width, p.Y);
            }
            rr.ShowDialog();
            this.RestingEcg.Enabled = true;
        }

        /// <summary>
        /// The current display gain is copied onto the report first, so the strip prints at the
        /// gain the user is viewing.
        /// </summary>
        private void OnPrintRestingEcg(object sender, System.EventArgs e)
        {
            m_StressReport.Gain = m_Gain;
            m_RtPrintingThd.PrintRhythmStrip(m_StressReport.RestingEcgReport);
        }
        private void RestingEcg_Click(object sender, System.EventArgs e)
        {
            ProcRestingEcg();
        }

        /// <summary>
        /// Lets the user nudge the isoelectric and J points on the live average beat. The Astf_
        /// handlers change m_AvgBeat directly while the dialog is open. OK keeps the new offsets,
        /// and any other result puts back the offsets saved before the dialog. The early return,
        /// together with disabling AdjustST, keeps a second dialog from opening while one is
        /// already up.
        /// </summary>
        private void ProcAdjustST()
        {
            if (!AdjustST.Enabled)
            {
                return;
            }
            AdjustST.Enabled = false;
            Freeze.Enabled = false;
            AdjustStForm astf = new AdjustStForm();
            astf.FormBorderStyle = FormBorderStyle.FixedDialog;
            {
                Point p = new Point(this.Width - astf.Width, this.Height - astf.Height);
                astf.Location = p;
            }
            astf.IsoPointLeft += new System.EventHandler(this.Astf_IsoPointLeft);
            astf.IsoPointRight += new System.EventHandler(this.Astf_IsoPointRight);
            astf.JPointLeft += new System.EventHandler(this.Astf_JPointLeft);
            astf.JPointRight += new System.EventHandler(this.Astf_JPointRight);
            astf.ResetIsoelectricPoint += new System.EventHandler(this.Astf_ResetIsoelectricPoint);
            astf.ResetJ += new System.EventHandler(this.Astf_ResetJ);
            // Average-beat updates stay off while the dialog is open and are turned back on only
            // after the dialog is disposed.
            m_EnableAvgBeatUpdate = false;
            // These saved offsets are the values put back if the dialog is cancelled.
            short si = m_AvgBeat.IsoPtOffset;
            short sj = m_AvgBeat.JPtOffset;
            {
                DialogResult dr = astf.ShowDialog();
                if (dr == System.Windows.Forms.DialogResult.OK)
                {
                    // On OK the offsets are copied to the form's own fields, and m_RefPtsChanged
                    // marks that the reference points now differ from before.
                    m_IsoPtOffset = m_AvgBeat.IsoPtOffset;
                    m_JPtOffset = m_AvgBeat.JPtOffset;
                    m_RefPtsChanged = true;
                }
                else
                {
                    m_AvgBeat.IsoPtOffset = si;
                    m_AvgBeat.JPtOffset = sj;
                    RefreshAvgBeats();
                }
            }
            astf.Dispose();
            AdjustST.Enabled = true;
            Freeze.Enabled = true;
            m_EnableAvgBeatUpdate = true;
        }

        /// <summary>
        /// Moves the isoelectric point one sample earlier. It stops when the point would reach
        /// index 0: with IsoPt 5 and offset -4, 5 - 4 - 1 = 0, so the point stays at sample 1.
        /// </summary>
        private void Astf_IsoPointLeft(object sender, System.EventArgs e)
        {
            if (m_AvgBeat.IsoPtOffset + m_AvgBeat.IsoPt - 1 <= 0)
            {
                return;
            }
            // limit how far the isoelectric point can be moved to the left
            if (m_AvgBeat.IsoPtOffset < -50)
                return;
            m_AvgBeat.IsoPtOffset = Convert.ToInt16(m_AvgBeat.IsoPtOffset - 1);
            RefreshAvgBeats();

        }

        /// <summary>
        /// Moves the isoelectric point one sample later. Stepping stops once the point is within 2
        /// samples of the adjusted J point: with J at 100, the point can step from 97 to 98 but no
        /// further.
        /// </summary>
        private void Astf_IsoPointRight(object sender, System.EventArgs e)
        {
            if (m_AvgBeat.IsoPtOffset + m_AvgBeat.IsoPt >= m_AvgBeat.JPt + m_AvgBeat.JPtOffset - 2)
            {
                return;
            }
            m_AvgBeat.IsoPtOffset = Convert.ToInt16(m_AvgBeat.IsoPtOffset + 1);
            RefreshAvgBeats();

        }

        /// <summary>
        /// Moves J one sample earlier, but keeps it more than 10 samples after the adjusted
        /// isoelectric point. With the isoelectric point at 40, J stops at 50.
        /// </summary>
        private void Astf_JPointLeft(object sender, System.EventArgs e)
        {
            if (m_AvgBeat.JPt + m_AvgBeat.JPtOffset <= m_AvgBeat.IsoPt + m_AvgBeat.IsoPtOffset + 10)
            {
                return;
            }
            m_AvgBeat.JPtOffset = Convert.ToInt16(m_AvgBeat.JPtOffset - 1);
            RefreshAvgBeats();

        }

        /// <summary>
        /// Moves J one sample later, up to 150 samples after the adjusted isoelectric point. With
        /// the isoelectric point at 40, J stops at 190.
        /// </summary>
        private void Astf_JPointRight(object sender, System.EventArgs e)
        {
            if (m_AvgBeat.JPt + m_AvgBeat.JPtOffset >= m_AvgBeat.IsoPt + m_AvgBeat.IsoPtOffset + 150)
            {
                return;
            }
            m_AvgBeat.JPtOffset = Convert.ToInt16(m_AvgBeat.JPtOffset + 1);
            RefreshAvgBeats();

        }

        private void Astf_ResetIsoelectricPoint(object sender, System.EventArgs e)
        {
            m_AvgBeat.IsoPtOffset = 0;
            RefreshAvgBeats();
        }

        private void Astf_ResetJ(object sender, System.EventArgs e)
        {
            m_AvgBeat.JPtOffset = 0;
            RefreshAvgBeats();
        }

        /// <summary>
        /// Redraws the main average beat, every display in m_AvgDisplays and the expanded display.
        /// The current gain is applied to each display before its redraw, so every view draws at
        /// the same gain.
        /// </summary>
        private void RefreshAvgBeats()
        {
            AvgBeat0.Gain = m_Gain;
            AvgBeat0.RefreshForStPointAdjust();
            for (int i = 0; i < m_AvgDisplays.Length; ++i)
            {
                m_AvgDisplays[i].Gain = m_Gain;
                m_AvgDisplays[i].RefreshForStPointAdjust();
            }
            ExpAvgBeatDisplay.Gain = m_Gain;
            ExpAvgBeatDisplay.RefreshForStPointAdjust();
        }


        private void AdjustST_Click(object sender, System.EventArgs e)
        {
            ProcAdjustST();
        }

        /// <summary>
        /// Opens the settings dialog with acquisition stopped. Both worker threads are ended first
        /// and the function buttons are disabled. After the dialog closes, the buttons are
        /// restored, the exercise-device display is set up for the current test type, and
        /// SetupSampling runs last. Nothing happens if the Settings button is hidden or already
        /// disabled.
        /// </summary>
        private void ProcSettings()
        {
            if (!Settings.Enabled || !Settings.Visible)
            {
                return;
            }
            Settings.Enabled = false;
            bool bUsbDevice = false;
            // Only the exact RtUsbThd type counts as a USB device here, because GetType is
            // compared rather than using an is test.
            if (m_RtSerialThd.GetType() == typeof(RtUsbThd))
            {
                bUsbDevice = true;
            }
            m_RtSerialThd.EndThread(0);
            m_ThdBase.EndThread(0);
            RtEcgCtrl.Refresh();
            // The StageUp state is saved before EnableFunctionButtons(false) changes it. It is put
            // back at the end, after SetupButtonsForCurrentPhase has set the other buttons.
            bool bChangeToStage = StageUp.Enabled;
            EnableFunctionButtons(false);

            RtSettingsForm srsf = new RtSettingsForm(m_StressConfig, m_EcgDeviceStatus, bUsbDevice);
            srsf.Location = this.PointToScreen(AvgBeatTabCtrl.Location);
            // The old profile name and the selected protocol are captured before the dialog,
            // because the dialog may change both inside m_StressConfig.
            string strOldProfile = m_CurrentProfile.ToString();
            ProtocolSettings pOut = m_StressConfig.SelectedProtocol;

            DialogResult dr = srsf.ShowDialog();
            if (dr == System.Windows.Forms.DialogResult.OK)
            {
                // OK pressed
                if (strOldProfile != m_StressConfig.CurrentProfile &&
                    pOut.ProtocolType != m_StressConfig.SelectedProtocol.ProtocolType &&
                    m_StressConfig.SelectedProtocol.ProtocolType == ProtocolType.RampTreadmillProtocol)
                {
                    int iAge = m_PatientData.AgeInYears(System.DateTime.Now);
                    PatActivity patAct = new PatActivity(m_PatientData.MetsByQuestionnaire, m_StressConfig, iAge, true);
                    dr = patAct.ShowDialog();
                }
                // The configuration is saved and the profile set up again only when the profile or
                // the hardware settings changed. An OK with no such change leaves them as they
                // were.
                if (strOldProfile != m_StressConfig.CurrentProfile || srsf.HardwareSettingsChanged)
                {
                    m_IQmarkStress.SaveStressConfig();
                    SetupForProfile();
                }
            }
            EnableFunctionButtons(true);
            ExerDevControl.SetupDisplay(m_CurrentProfile.TestType);
            Settings.Enabled = true;
            SetupButtonsForCurrentPhase();
            StageUp.Enabled = bChangeToStage;
            SetupSampling();

        }

        /// <summary>
        /// Enables or disables, as one group, the buttons and the exercise-device control that must
        /// not be used while a modal dialog holds acquisition stopped.
        /// </summary>
        private void EnableFunctionButtons(bool Enable)
        {
            StageDown.Enabled = Enable;
            StageHold.Enabled = Enable;
            StageUp.Enabled = Enable;
            EnterBp.Enabled = Enable;
            Print.Enabled = Enable;
            AdjustST.Enabled = Enable;
            SaveEcg.Enabled = Enable;
            Freeze.Enabled = Enable;
            RestingEcg.Enabled = Enable;
            ExitButton.Enabled = Enable;
            ExerDevControl.Enabled = Enable;
        }
        private void Settings_Click(object sender, System.EventArgs e)
        {
            ProcSettings();
        }

        /// <summary>
        /// Adds an entry for the stage now in progress to the stage list of the current phase. For
        /// exercise and recovery it also stores the phase duration. A stage of -1 means there is no
        /// stage to add, but the phase duration is still stored. Pre-exercise stores no duration.
        /// </summary>
        private void SavePhaseStageInfo()
        {
            // Used to store a new item into the PhaseStageInfo structure
            ArrayList arl = null;

            // Store the information for the current phase
            if (m_CurrentPhase == PhaseType.PreExercise)
            {
                if (m_CurrentStage != -1)
                {
                    arl = m_StressReport.PhaseAndStageInfo.PreExerStages;
                }
            }
            else if (m_CurrentPhase == PhaseType.Exercise)
            {
                if (m_CurrentStage != -1)
                {
                    arl = m_StressReport.PhaseAndStageInfo.ExerciseStages;
                }
                m_StressReport.PhaseAndStageInfo.ExercisePhaseDuration = (short)m_PhaseSeconds;
            }
            else if (m_CurrentPhase == PhaseType.Recovery)
            {
                if (m_CurrentStage != -1)
                {
                    arl = m_StressReport.PhaseAndStageInfo.RecoveryStages;
                }
                m_StressReport.PhaseAndStageInfo.RecoveryDuration = (short)m_PhaseSeconds;
            }
            if (arl != null)
            {
                StageInfo si = new StageInfo();
                si.StageName = m_strStageName;
                // The stage start is measured back from the phase clock. For example, 200 phase
                // seconds with 45 stage seconds give a start of 155 and a stop of 200.
                // Convert.ToInt16 throws if a value exceeds 32767.
                si.StartTime = Convert.ToInt16(m_PhaseSeconds - m_StageSeconds);
                si.StopTime = Convert.ToInt16(si.StartTime + m_StageSeconds);
                arl.Add(si);
            }

        }

        /// <summary>
        /// Returns a new array holding the first Len elements of SrcArray, used to trim trend
        /// buffers to the seconds actually stored. Len 0 gives an empty array. Array.Copy throws if
        /// SrcArray has fewer than Len elements.
        /// </summary>
        private short[] CopyShortArray(short[] SrcArray, int Len)
        {
            short[] siNew = new short[Len];
            if (Len > 0)
            {
                Array.Copy(SrcArray, siNew, Len);
            }
            return (siNew);
        }

        /// <summary>
        /// Does the exit work queued by ProcExit. After pre-exercise, the post-test data dialog can
        /// cancel the exit, and cancelling enables ExitButton again. Otherwise the method unhooks
        /// the device events, stops the timer and all threads, and brings the treadmill to zero
        /// speed and grade. It then either builds the report or discards it, saves the
        /// configuration and closes the form.
        /// </summary>
        private void DoProcExit()
        {
            bool bPostTest = false;
            if (m_CurrentPhase != PhaseType.PreExercise)
            {
                // Prompt the user to see if the test should be aborted
                StressDataForm sdf = new StressDataForm(m_IQmarkStress, m_StressConfig,
                    TestDataMode.PostTestMode, m_StressReport);
                sdf.StartPosition = FormStartPosition.Manual;
                sdf.FormBorderStyle = FormBorderStyle.FixedDialog;
                sdf.Location = new Point(this.Width - sdf.Width, this.Height - sdf.Height);
                DialogResult dr = sdf.ShowDialog();
                if (dr == DialogResult.Cancel)
                {
                    ExitButton.Enabled = true;
                    return;
                }
                // A rhythm strip is saved only when exiting from recovery, using the profile's
                // end-of-recovery print setting.
                if (m_CurrentPhase == PhaseType.Recovery)
                {
                    this.SaveRhythmStrip(m_CurrentProfile.RecoveryPhase.PrintEndStrip, RhythmStripType.Recovery, false);
                }
                bPostTest = true;
            }

            // Event handlers and hooks are removed before the threads end, so device events stop
            // reaching this form while it shuts down.
            this.ExerDevControl.ReleaseKeyboardHooks();
            this.ExerDevControl.StartTreadmill -= new System.EventHandler(this.OnStartTreadmill);
            this.ExerDevControl.StopTreadmill -= new System.EventHandler(this.OnStopTreadmill);
            this.ExerDevControl.SlowerIncrement -= new System.EventHandler(this.OnSlowerIncrement);
            this.ExerDevControl.FasterIncrement -= new System.EventHandler(this.OnFasterIncrement);
            this.ExerDevControl.LowerIncrement -= new System.EventHandler(this.OnLowerIncrement);
            this.ExerDevControl.HigherIncrement -= new System.EventHandler(this.OnHigherIncrement);
            if (!this.DesignMode)
            {
                m_WinHook.Uninstall();
            }
            OneSecondTimer.Stop();
            m_RtSerialThd.EndThread(0);
            m_ThdBase.EndThread(0);
            if (m_TreadmillThd != null)
            {
                // Speed is set to zero before the stop command, and grade is reset before the
                // treadmill thread is ended.
                m_TreadmillThd.SetSpeed(0);
                m_TreadmillThd.StopTreadmill();
                m_TreadmillThd.SetGrade(0);
                m_TreadmillThd.EndThread(0);
            }
            if (m_RtPrintingThd != null)
            {
                m_RtPrintingThd.EndThread(0);
            }
            if (m_AutoBpThd != null)
            {
                m_AutoBpThd.EndThread(0);
            }
            // Build data structure for storing the results
            if (bPostTest)
            {
                BuildStressReport();
                // Setting DialogResult to OK tells the caller a report is available. In the
                // pre-exercise case the report is set to null, so GetStressReport returns null.
                DialogResult = DialogResult.OK;
            }
            else
            {
                m_StressReport = null;
            }

            m_IQmarkStress.SaveStressConfig();
            Close();
        }

        /// <summary>
        /// Disables ExitButton so repeated clicks are ignored, then queues DoProcExit with
        /// BeginInvoke so the click handler returns before dialogs and shutdown run.
        /// </summary>
        private void ProcExit()
        {
            if (!ExitButton.Enabled)
            {
                return;
            }
            ExitButton.Enabled = false;
            this.BeginInvoke(new SimpleCallBack(this.DoProcExit));
        }

        /// <summary>
        /// Finishes the report before analysis. SavePhaseStageInfo runs first, because ExerciseTime
        /// below reads the exercise duration it stores. FilterAverageBeats runs before Analyze, so
        /// rejected beats are removed before analysis.
        /// </summary>
        private void BuildStressReport()
        {
            SavePhaseStageInfo();
            // Store the times and indexes into the structure.
            StressReport sr = m_StressReport;
            // Each trend buffer is cut to m_StoredSecondIdx entries, so the maximum searches below
            // see only recorded seconds.
            sr.HrTrend = CopyShortArray(sr.HrTrend, m_StoredSecondIdx);
            sr.VeCountTrend = CopyShortArray(sr.VeCountTrend, m_StoredSecondIdx);
            sr.Status = CopyShortArray(sr.Status, m_StoredSecondIdx);
            sr.DeviceTrend.CompactTrend(m_StoredSecondIdx);
            sr.TestData.Indication = m_IQmarkStress.Indication;
            sr.TestData.RequestedBy = m_IQmarkStress.RequestedBy;
            sr.TestData.PerformedBy = m_IQmarkStress.TechnicianName;
            sr.TestData.SupervisedBy = m_IQmarkStress.SupervisingPhysician;
            sr.TestData.TestDate = DateTime.Now;
            sr.TestData.TestType = m_CurrentProfile.TestType;
            sr.TestData.Protocol = m_CurProtocol.Name;
            sr.Gain = m_Gain;
            // Pharmacological protocols add the medication and dose units, and the device trend is
            // then cast to PharmTrend to carry those units.
            if (m_CurProtocol.GetType() == typeof(PharmProtocolSettings))
            {
                PharmProtocolSettings ps = (PharmProtocolSettings)m_CurProtocol;
                sr.TestData.PharmMedication = ps.Medication;
                sr.TestData.DoseUnits = ps.DoseUnits;
                PharmTrend pt = (PharmTrend)sr.DeviceTrend;
                pt.PharmUnits = ps.DoseUnits;
            }
            TestSummary ts = sr.TestSummary;
            ts.TargetHR = (short)m_TargetHeartRate;
            ts.MaxSys = 0;
            BpSample bps;
            // One pass over the blood pressure samples. The last pre-exercise sample in list order
            // supplies the resting values. Because the comparisons are strict, the first sample
            // holding the highest systolic value or the highest DP is the one kept.
            for (int i = 0; i < sr.BpSamples.Count; ++i)
            {
                bps = (BpSample)sr.BpSamples[i];
                if (bps.PhaseAndStage.Phase == PhaseType.PreExercise)
                {
                    ts.PreExerSys = bps.Systolic;
                    ts.PreExerDia = bps.Diastolic;
                    ts.PreExerDP = bps.DP;
                }
                if (bps.Systolic > ts.MaxSys)
                {
                    ts.MaxSys = bps.Systolic;
                    ts.MaxDia = bps.Diastolic;
                    ts.MaxSysPhase = bps.PhaseAndStage.Phase;
                    ts.MaxSysTime = bps.PhaseAndStage.PhaseTime;
                }
                if (bps.DP > ts.MaxDP)
                {
                    ts.MaxDP = bps.DP;
                    ts.MaxDPPhase = bps.PhaseAndStage.Phase;
                    ts.MaxDPTime = bps.PhaseAndStage.PhaseTime;
                }
            }
            // The VE count and heart rate maxima keep the first index that holds the peak. That
            // index is turned into a phase and phase time through TrendIdxToPhaseAndTime.
            for (int i = 0; i < sr.VeCountTrend.Length; ++i)
            {
                if (sr.VeCountTrend[i] > ts.MaxVECount)
                {
                    ts.MaxVECount = sr.VeCountTrend[i];
                    sr.TrendIdxToPhaseAndTime(i, ref ts.MaxVECountPhase, ref ts.MaxVETime);
                }
            }
            for (int i = 0; i < sr.HrTrend.Length; ++i)
            {
                if (sr.HrTrend[i] > ts.MaxHR)
                {
                    ts.MaxHR = sr.HrTrend[i];
                    sr.TrendIdxToPhaseAndTime(i, ref ts.MaxHRPhase, ref ts.MaxHRTime);
                }
            }
            if (m_CurrentProfile.TestType != TestType.Pharmacological)
            {
                int maxMetType;
                // maxMetType is the parameter index passed to GetParamValue: 2 for treadmill tests
                // and 1 for other non-pharmacological tests.
                if (m_CurrentProfile.TestType == TestType.Treadmill)
                {
                    maxMetType = 2;
                }
                else
                {
                    maxMetType = 1;
                }
                for (int i = 0; i < sr.DeviceTrend.TrendLength; ++i)
                {
                    short val = Convert.ToInt16(sr.DeviceTrend.GetParamValue(maxMetType, i, false));
                    if (val > ts.MaxMets)
                    {
                        ts.MaxMets = val;
                    }
                }

                ts.TargetMets = (short)m_TargetMets;
                if (m_TargetMets != 0)
                {
                    // The percentage is guarded against a zero target. For example, MaxMets 8 with
                    // a target of 10 gives 80.
                    ts.PercentTargetMets = Convert.ToInt16((ts.MaxMets * 100) / m_TargetMets);
                }
            }

            SortRhythmStrips();
            ts.ExerciseTime = sr.PhaseAndStageInfo.ExercisePhaseDuration;
            FilterAverageBeats();
            sr.Analyze(m_CurrentProfile);
        }

        /// <summary>
        /// Marks and removes average beats whose ST level in a lead strays from nearby beats, using
        /// leads 1 and 7 to 11. There are three passes: the first two beats, the middle beats, and
        /// the last two beats. Removal happens only at the end, so beats marked in an earlier pass
        /// still count in later averages. With 0 beats it returns at once. With 1 or 2 beats no
        /// pass runs. With 3 to 5 beats only the first pass runs.
        /// </summary>
        private void FilterAverageBeats()
        {
            if (m_StressReport.AvgBeats.Count == 0)
            {
                return;
            }
            ArrayList arlAvgBeats = m_StressReport.AvgBeats;
            ST_MEAS_POINT stPoint = m_CurrentProfile.StSettings.StMeasPoint;
            double avg = 0;
            double AVERAGE_THRESHHOLD = 2.0;
            double TWO_BEAT_TOL = 1.5;
            // The first two beats are compared with the mean of beats 0 to 2. A difference of more
            // than 2.0 in any checked lead rejects the beat.
            if (arlAvgBeats.Count > 2)
            {
                for (int lead = 1; lead < 12; ++lead)
                {
                    if (lead >= 2 && lead <= 6)
                    {
                        continue;
                    }
                    avg = 0;
                    for (int i = 0; i < 3; ++i)
                    {
                        AvgBeat ab = (AvgBeat)arlAvgBeats[i];
                        avg += ab.StMeas.GetStLevel(lead, true, stPoint, true);
                    }
                    avg /= 3;
                    AvgBeat ab1 = (AvgBeat)arlAvgBeats[0];
                    if (Math.Abs(ab1.StMeas.GetStLevel(lead, true, stPoint, true) - avg) > AVERAGE_THRESHHOLD)
                    {
                        ab1.Accepted = false;
                    }
                    ab1 = (AvgBeat)arlAvgBeats[1];
                    if (Math.Abs(ab1.StMeas.GetStLevel(lead, true, stPoint, true) - avg) > AVERAGE_THRESHHOLD)
                    {
                        ab1.Accepted = false;
                    }
                }
            }
            if (arlAvgBeats.Count > 5)
            {
                double dblMag;
                double dblDev;
                // Each middle beat n is checked against the mean of the five beats n-2 to n+2. It
                // is also rejected if it sits more than 1.5 above both of its neighbours, or more
                // than 1.5 below both. The break stops checking further leads once the beat is
                // rejected. With 7 beats, n runs from 2 to 4.
                for (int n = 2; n < arlAvgBeats.Count - 2; ++n)
                {
                    for (int lead = 1; lead < 12; ++lead)
                    {
                        if (lead >= 2 && lead <= 6)
                        {
                            continue;
                        }
                        avg = 0;
                        for (int i = n - 2; i <= n + 2; ++i)
                        {
                            AvgBeat ab = (AvgBeat)arlAvgBeats[i];
                            avg += ab.StMeas.GetStLevel(lead, true, stPoint, true);
                        }
                        avg /= 5.0;
                        AvgBeat ab1 = (AvgBeat)arlAvgBeats[n];
                        dblMag = ab1.StMeas.GetStLevel(lead, true, stPoint, true);
                        dblDev = Math.Abs(dblMag - avg);
                        if (dblDev > AVERAGE_THRESHHOLD)
                        {
                            ab1.Accepted = false;
                            break;
                        }
                        AvgBeat abPrev = (AvgBeat)arlAvgBeats[n - 1];
                        AvgBeat abNext = (AvgBeat)arlAvgBeats[n + 1];
                        if (dblMag - abPrev.StMeas.GetStLevel(lead, true, stPoint, true) > TWO_BEAT_TOL &&
                            dblMag - abNext.StMeas.GetStLevel(lead, true, stPoint, true) > TWO_BEAT_TOL)
                        {
                            ab1.Accepted = false;
                            break;
                        }
                        if (abPrev.StMeas.GetStLevel(lead, true, stPoint, true) - dblMag > TWO_BEAT_TOL &&
                            abNext.StMeas.GetStLevel(lead, true, stPoint, true) - dblMag > TWO_BEAT_TOL)
                        {
                            ab1.Accepted = false;
                            break;
                        }
                    }
                }
                // The last two beats are compared with the mean of the two beats at Count-5 and
                // Count-4. With 7 beats, those are indices 2 and 3.
                for (int lead = 1; lead < 12; ++lead)
                {
                    if (lead >= 2 && lead <= 6)
                    {
                        continue;
                    }
                    avg = 0;
                    for (int i = arlAvgBeats.Count - 5; i < arlAvgBeats.Count - 3; ++i)
                    {
                        AvgBeat ab = (AvgBeat)arlAvgBeats[i];
                        avg += ab.StMeas.GetStLevel(lead, true, stPoint, true);
                    }
                    avg /= 2;
                    int n = arlAvgBeats.Count - 2;
                    AvgBeat ab1 = (AvgBeat)arlAvgBeats[n];
                    if (Math.Abs(ab1.StMeas.GetStLevel(lead, true, stPoint, true) - avg) > AVERAGE_THRESHHOLD)
                    {
                        ab1.Accepted = false;
                    }
                    n = arlAvgBeats.Count - 1;
                    ab1 = (AvgBeat)arlAvgBeats[n];
                    if (Math.Abs(ab1.StMeas.GetStLevel(lead, true, stPoint, true) - avg) > AVERAGE_THRESHHOLD)
                    {
                        ab1.Accepted = false;
                    }
                }
            }
            // The loop runs backwards so that RemoveAt does not shift the indices still to be
            // visited.
            for (int i = arlAvgBeats.Count - 1; i >= 0; --i)
            {
                AvgBeat ab = (AvgBeat)arlAvgBeats[i];
                if (!ab.Accepted)
                {
                    arlAvgBeats.RemoveAt(i);
                }
            }
        }
        /// <summary>
        /// This function sorts the rhythm strips by the phase and the time into
        /// the phase at which they occured.
        /// </summary>
        private void SortRhythmStrips()
        {
            // This is a bubble sort that repeats until a pass makes no swap. Because strips are
            // swapped only when the first is strictly later, strips with equal phase and time keep
            // their order.
            if (m_StressReport.RhythmStrips.Count <= 1)
            {
                return;
            }
            RhythmStrip rs1, rs2;
            bool bSorted = false;
            while (!bSorted)
            {
                bSorted = true;
                for (int i = 0; i <= m_StressReport.RhythmStrips.Count - 2; ++i)
                {
                    rs1 = (RhythmStrip)m_StressReport.RhythmStrips[i];
                    rs2 = (RhythmStrip)m_StressReport.RhythmStrips[i + 1];
                    if (FirstStripIsLater(rs1, rs2))
                    {
                        m_StressReport.RhythmStrips[i] = rs2;
                        m_StressReport.RhythmStrips[i + 1] = rs1;
                        bSorted = false;
                    }
                }
            }
        }

        /// <summary>
        /// Compares phases first, using the enum order of PhaseType, and phase time only when the
        /// phases are equal. Equal phase and time return false.
        /// </summary>
        private bool FirstStripIsLater(RhythmStrip First, RhythmStrip Second)
        {
            bool bLater = false;
            if (First.PhaseAndStage.Phase > Second.PhaseAndStage.Phase)
            {
                bLater = true;
            }
            else if (First.PhaseAndStage.Phase < Second.PhaseAndStage.Phase)
            {
                bLater = false;
            }
            else if (First.PhaseAndStage.PhaseTime > Second.PhaseAndStage.PhaseTime)
            {
                bLater = true;
            }
            else
            {
                bLater = false;
            }
            return (bLater);
        }

        /// <summary>
        /// Returns the report built by DoProcExit. After an exit from pre-exercise this is null.
        /// </summary>
        public StressReport GetStressReport()
        {
            return (m_StressReport);
        }

        private void ExitButton_Click(object sender, System.EventArgs e)
        {
            ProcExit();
        }

        /// <summary>
        /// Outside the exercise phase, starting the belt runs it at the device minimum speed with
        /// zero grade, or at speed 0 when there is no treadmill thread. During exercise,
        /// OkToStartTreadmill must allow the start; otherwise a treadmill test shows the belt as
        /// stopped again. Non-ramp protocols take speed and grade from the current stage. Ramp
        /// protocols keep the current values.
        /// </summary>
        private void OnStartTreadmill(object sender, System.EventArgs e)
        {
            if (m_CurrentPhase != PhaseType.Exercise)
            {
                m_CurSpeed = 0;
                m_CurGrade = 0;
                m_TreadmillStopped = false;
                if (m_TreadmillThd != null)
                {
                    m_CurSpeed = m_TreadmillThd.MinSpeed;
                    m_TreadmillThd.StartTreadmill();
                }
                SetTreadmillGrade();
                SetTreadmillSpeed();
                return;
            }
            if (!OkToStartTreadmill())
            {
                if (m_CurrentProfile.TestType == TestType.Treadmill)
                {
                    ExerDevControl.DoStopTreadmill();
                }
                return;
            }
            if (m_CurrentProfile.TestType == TestType.Treadmill)
            {
                if (m_TreadmillThd != null)
                {
                    m_TreadmillThd.StartTreadmill();
                }
                if (m_CurProtocol.ProtocolType != ProtocolType.RampTreadmillProtocol)
                {
                    TreadmillStage tms = (TreadmillStage)m_CurProtocol.Stages[m_CurrentStage];
                    m_CurSpeed = tms.SpeedInMph;
                    m_CurGrade = tms.Grade;
                }
                m_TreadmillStopped = false;
                ExerDevControl.DoStartTreadmill();
                // The zero-speed counter is reset when the belt starts.
                m_SecondsOfZeroSpeed = 0;
                SetTreadmillGrade();
                SetTreadmillSpeed();
                // When a stage hold is still in progress, ProcStageHold is called again.
                // OnStopTreadmill calls the same method when the belt stops during exercise
                // without a hold.
                if (m_StageHoldInProgress)
                {
                    ProcStageHold();
                }
            }
        }

        /// <summary>
        /// Marks the belt as stopped, sends zero speed and a stop command when a treadmill thread
        /// exists, and shows speed 0. During exercise, if no stage hold is already in progress, it
        /// starts one.
        /// </summary>
        private void OnStopTreadmill(object sender, System.EventArgs e)
        {
            m_TreadmillStopped = true;
            if (m_TreadmillThd != null)
            {
                m_TreadmillThd.SetSpeed(0);
                m_TreadmillThd.StopTreadmill();
            }
            TopBar.Speed = 0;
            if (m_CurrentPhase == PhaseType.Exercise && !m_StageHoldInProgress)
            {
                ProcStageHold();
            }
        }

        /// <summary>
        /// Uses the treadmill's own maximum when a treadmill thread exists, and MAX_SPEED_MPH
        /// otherwise. The result is converted to km/h when the common configuration is metric.
        /// </summary>
        private double MaxSpeed()
        {
            double MaxMphSpeed =MAX_SPEED_MPH;
            if (m_TreadmillThd!=null)
            {
                MaxMphSpeed =m_TreadmillThd.MaxSpeed;
            }
            if(m_CommonConfig.UsingMetric)
                return GenFunc.MphToKph(MaxMphSpeed);
            else
                return MaxMphSpeed;
        }


        /// <summary>
        /// Lowers the setting by one step for the current test type: 0.1 speed, 5 watts or 1 dose
        /// unit, clamped at zero. Speed and watts changes set manual mode and update METs. Dose
        /// changes do neither.
        /// </summary>
        private void OnSlowerIncrement(object sender, EventArgs e)
        {
            switch (m_CurrentProfile.TestType)
            {
                case TestType.Treadmill:
                    m_CurSpeed = m_CurSpeed - .1;
                    // Below the device minimum the speed drops straight to 0. With a minimum of
                    // 0.5, one step down from 0.5 gives 0.4, which becomes 0.
                    if (m_TreadmillThd != null && m_CurSpeed < m_TreadmillThd.MinSpeed)
                    {
                        m_CurSpeed = 0;
                    }
                    if (m_CurSpeed < 0)
                    {
                        m_CurSpeed = 0;
                    }
                    m_ManualMode = true;
                    SetTreadmillSpeed();
                    UpdateMets();
                    break;
                case TestType.Ergometer:
                    m_CurWatts = m_CurWatts - 5;
                    if (m_CurWatts < 0)
                    {
                        m_CurWatts = 0;
                    }
                    m_ManualMode = true;
                    TopBar.Watts = m_CurWatts;
                    UpdateMets();
                    break;
                case TestType.Pharmacological:
                    m_CurDose = m_CurDose - 1;
                    if (m_CurDose < 0)
                    {
                        m_CurDose = 0;
                    }
                    TopBar.Dose = Convert.ToInt32(m_CurDose);
                    break;
            }

        }

        /// <summary>
        /// Raises the setting by one step, clamped at the maximum for the current test type. Speed
        /// and watts changes set manual mode and update METs, but dose changes do not.
        /// </summary>
        private void OnFasterIncrement(object sender, EventArgs e)
        {
            switch (m_CurrentProfile.TestType)
            {
                case TestType.Treadmill:
                    m_CurSpeed = m_CurSpeed + .1;
                    // A step up from a speed below the device minimum jumps straight to the
                    // minimum. From 0 with a minimum of 0.5, the speed becomes 0.5, not 0.1.
                    if (m_TreadmillThd != null && m_CurSpeed < m_TreadmillThd.MinSpeed)
                    {
                        m_CurSpeed = m_TreadmillThd.MinSpeed;
                    }
                    double maxSpeed = this.MaxSpeed();
                    if (m_CurSpeed > maxSpeed)
                    {
                        m_CurSpeed = maxSpeed;
                    }
                    m_ManualMode = true;
                    SetTreadmillSpeed();
                    UpdateMets();
                    break;
                case TestType.Ergometer:
                    m_CurWatts = m_CurWatts + 5;
                    if (m_CurWatts > MAX_WATTS)
                    {
                        m_CurWatts = MAX_WATTS;
                    }
                    m_ManualMode = true;
                    TopBar.Watts = m_CurWatts;
                    UpdateMets();
                    break;
                case TestType.Pharmacological:
                    m_CurDose = m_CurDose + 1;
                    if (m_CurDose > MAX_DOSE)
                    {
                        m_CurDose = MAX_DOSE;
                    }
                    TopBar.Dose = Convert.ToInt32(m_CurDose);
                    break;
            }

        }

        /// <summary>
        /// Grade moves in 0.5 steps and only for treadmill tests. The next method uses the same
        /// step, and together they keep grade between 0 and MAX_GRADE.
        /// </summary>
        private void OnLowerIncrement(object sender, EventArgs e)
        {
            if (m_CurrentProfile.TestType == TestType.Treadmill)
            {
                m_CurGrade = m_CurGrade - .5;
                if (m_CurGrade < 0)
                {
                    m_CurGrade = 0;
                }
                m_ManualMode = true;
                SetTreadmillGrade();
                UpdateMets();
            }

        }

        private void OnHigherIncrement(object sender, EventArgs e)
        {
            if (m_CurrentProfile.TestType == TestType.Treadmill)
            {
                m_CurGrade = m_CurGrade + .5;
                if (m_CurGrade > MAX_GRADE)
                {
                    m_CurGrade = MAX_GRADE;
                }
                m_ManualMode = true;
                SetTreadmillGrade();
                UpdateMets();
            }

        }

        /// <summary>
        /// Switches the ST trend and the average-beat views to the selected lead. The trend is
        /// rebuilt from the stored average beats of the current phase. The beats are counted first
        /// so the arrays can be sized, then they are filled in list order. With no stored beat in
        /// pre-exercise, the live average beat gives a single point. With no beats in any other
        /// case the trend is left unchanged.
        /// </summary>
        private void StLeadCombo_SelectedIndexChanged(object sender, System.EventArgs e)
        {
            m_StTrendLeadIdx = StLeadCombo.SelectedIndex;
            AvgBeat0.LeadIndex = m_StTrendLeadIdx;
            ExpAvgBeatDisplay.LeadIndex = m_StTrendLeadIdx;
            if (m_StressReport == null)
            {
                return;
            }
            // count up the number of beats in the current phase
            int NumBeats = 0;
            for (int i = 0; i < m_StressReport.AvgBeats.Count; ++i)
            {
                AvgBeat ab = (AvgBeat)m_StressReport.AvgBeats[i];
                if (ab.PhaseAndStage.Phase == m_CurrentPhase)
                {
                    ++NumBeats;
                }
            }
            ST_MEAS_POINT stPoint = m_CurrentProfile.StSettings.StMeasPoint;
            bool bIsPreExer = false;
            if (NumBeats == 0 && m_CurrentPhase == PhaseType.PreExercise && m_AvgBeat != null)
            {
                NumBeats = 1;
                bIsPreExer = true;
            }
            else if (NumBeats == 0)
            { return; }
            double[] mags = new double[NumBeats];
            double[] slopes = new double[NumBeats];
            int[] phaseTime = new int[NumBeats];
            if (!bIsPreExer)
            {
                int next = 0;
                for (int i = 0; i < m_StressReport.AvgBeats.Count; ++i)
                {
                    AvgBeat ab = (AvgBeat)m_StressReport.AvgBeats[i];
                    if (ab.PhaseAndStage.Phase == m_CurrentPhase)
                    {
                        // StLevels and StSlopes are indexed by the lead and then by the ST
                        // measurement point chosen in the profile.
                        mags[next] = ab.StMeas.StLevels[m_StTrendLeadIdx, (int)stPoint];
                        slopes[next] = ab.StMeas.StSlopes[m_StTrendLeadIdx, (int)stPoint];
                        phaseTime[next] = ab.PhaseAndStage.PhaseTime;
                        ++next;
                    }
                }
            }
            else
            {
                mags[0] = m_AvgBeat.StMeas.StLevels[m_StTrendLeadIdx, (int)stPoint];
                slopes[0] = m_AvgBeat.StMeas.StSlopes[m_StTrendLeadIdx, (int)stPoint];
                phaseTime[0] = m_AvgBeat.PhaseAndStage.PhaseTime;
            }
            m_RtStChart.ChangeTrendData(phaseTime, mags, slopes);
        }
        /// <summary>
        /// Opens the expanded ST trend tab, which is tab 2, for the lead that was clicked. The
        /// selection handler is also called directly, because setting SelectedIndex to its current
        /// value raises no change event.
        /// </summary>
        private void OnAvgBeatLeadSelected(object sender, System.EventArgs e)
        {
            AvgBeatDisplay avgDisp = (AvgBeatDisplay)sender;
            int clickIdx = avgDisp.LeadIndex;
            // set the expanded average beat
            ExpAvgBeatDisplay.LeadIndex = clickIdx;
            // go to the expanded ST trend tab
            AvgBeatTabCtrl.SelectedIndex = 2;
            // set the lead to display
            StLeadCombo.SelectedIndex = clickIdx;
            StLeadCombo_SelectedIndexChanged(this, new System.EventArgs());
        }

        /// <summary>
        /// Selects the average-beat tab that holds the clicked lead. Without the standard 12-lead
        /// setting, lead indexes 0 to 5 go to tab 1 and the rest to tab 0. With that setting, a
        /// lead shown on AvgBeat1 to AvgBeat6 goes to tab 0 and any other lead to tab 1.
        /// </summary>
        private void OnExpAvgBeatLeadSelected(object sender, System.EventArgs e)
        {
            ExpAvgBeatDisplay EpAvgDisp = (ExpAvgBeatDisplay)sender;
            int clickIdx = EpAvgDisp.LeadIndex;
            if (m_CurrentProfile.MiscSettings.Standard12Lead == false)
            {
                if (clickIdx >= 0 && clickIdx <= 5)
                {
                    AvgBeatTabCtrl.SelectedIndex = 1;
                }
                else
                {
                    AvgBeatTabCtrl.SelectedIndex = 0;
                }
            }
            else
            {
                if (clickIdx == AvgBeat1.LeadIndex || clickIdx == AvgBeat2.LeadIndex ||
                    clickIdx == AvgBeat3.LeadIndex || clickIdx == AvgBeat4.LeadIndex ||
                    clickIdx == AvgBeat5.LeadIndex || clickIdx == AvgBeat6.LeadIndex)
                {
                    AvgBeatTabCtrl.SelectedIndex = 0;
                }
                else
                {
                    AvgBeatTabCtrl.SelectedIndex = 1;
                }
            }
        }

        private void AcCheck_CheckedChanged(object sender, System.EventArgs e)
        {
            // The AC filter flag is passed on only when the real-time ECG processor exists.
            if (m_RtEcgProc != null)
            {
                m_RtEcgProc.AcFilter = AcCheck.Checked;
            }
        }

        private void DriftCheck_CheckedChanged(object sender, System.EventArgs e)
        {
        }

        /// <summary>
        /// Asks the serial thread to reset through its Reset flag and restarts the disabled
        /// counter. The button stays disabled after the click.
        /// </summary>
        private void Inst_Click(object sender, System.EventArgs e)
        {
            m_RtSerialThd.Reset = true;
            m_InstDisabledCount = 0;
            Inst.Enabled = false;
        }

        /// <summary>
        /// Changes the muscle filter while holding thisLock. The filter states for the new choice
        /// are reset across their 8 entries, so any code that takes the same lock sees the new
        /// filter start from a reset state. The profile is updated after the lock is released.
        /// </summary>
        private void MuscleCombo_SelectedIndexChanged(object sender, System.EventArgs e)
        {
            lock (thisLock)
            {
                m_MuscleFilter = (MuscleFilter)MuscleCombo.SelectedIndex;
                if (m_MuscleFilter == MuscleFilter.TwentyHzFilter)
                {
                    for (int i = 0; i < 8; ++i)
                    {
                        m_LpFilters32Hanning[i].Init();
                        m_LpFilters285[i].Init();
                    }
                }
                else if (m_MuscleFilter == MuscleFilter.FortyHzFilter)
                {
                    for (int i = 0; i < 8; ++i)
                    {
                        m_LpFilters40BH[i].Init();
                    }
                }
            }
            m_CurrentProfile.MuscleFilter = m_MuscleFilter;
        }
        /// <summary>
        /// This function displays a message telling the user that the device is printing
        /// </summary>
        public void ShowPrintingStatus()
        {
            // invoke this function, as it must be run in the context of this thread
            this.BeginInvoke(new SimpleCallBack(this.SetPrintingMessage));
        }

        /// <summary>
        /// This function clears the Printing message
        /// </summary>
        public void ClearPrintingStatus()
        {
            // invoke this function, as it must be run in the context of this thread
            this.BeginInvoke(new SimpleCallBack(this.ClearPrintingMessage));
        }

        /// <summary>
        /// Runs on the UI thread through BeginInvoke. It clears any printer error so the printing
        /// status is not shown beside an older error.
        /// </summary>
        private void SetPrintingMessage()
        {
            m_strPrinterError = "";
            m_strPrintingStatus = GenFunc.LoadString("PrintingStatus");
            UpdateMessageDisplay();
        }
        private void ClearPrintingMessage()
        {
            m_strPrinterError = "";
            m_strPrintingStatus = "";
            UpdateMessageDisplay();
        }

        /// <summary>
        /// The message is packed into a one-element array so that BeginInvoke can pass it to
        /// SetPrinterErrorMessage on the UI thread.
        /// </summary>
        public void ShowPrinterError(string strErrMsg)
        {
            StringParamDelegate Spd = new StringParamDelegate(this.SetPrinterErrorMessage);
            object[] paramArray = new object[1];
            paramArray[0] = strErrMsg;
            // invoke this function, as it must be run in the context of this thread
            this.BeginInvoke(Spd, paramArray);
        }

        private void SetPrinterErrorMessage(string strErrMsg)
        {
            // The caller's text is appended to the localized printer-error prefix. The printing
            // status is left as it is.
            m_strPrinterError = GenFunc.LoadString("PrinterError") + strErrMsg;
            UpdateMessageDisplay();
        }

        /// <summary>
        /// Applies the current gradual-stop step. Grade and speed are each multiplied by one minus
        /// that step's reduction value divided by MAX_DOSE, and each new value is sent to the
        /// treadmill. The time is then recorded in m_GradualStopTime.
        /// </summary>
        private void DoGradualStop()
        {
            RecoveryPhase rphase = m_CurrentProfile.RecoveryPhase;
            m_CurGrade *= (1.0 - rphase.GradualStopSteps[m_CurGradualStep].GradeReductionPct / MAX_DOSE);
            SetTreadmillGrade();
            m_CurSpeed *= (1.0 - rphase.GradualStopSteps[m_CurGradualStep].SpeedReductionPct / MAX_DOSE);
            SetTreadmillSpeed();
            m_GradualStopTime = System.DateTime.Now;
        }

        /// <summary>
        /// Sets grade and speed to zero, sends both to the treadmill and shows the belt as stopped.
        /// For a timed recovery phase, StageHold is enabled again afterwards.
        /// </summary>
        private void DoCompleteStop()
        {
            m_CurSpeed = 0;
            m_CurGrade = 0;
            SetTreadmillGrade();
            SetTreadmillSpeed();
            ExerDevControl.DoStopTreadmill();
            if (m_CurrentProfile.RecoveryPhase.TimedPhase)
            {
                StageHold.Enabled = true;
            }
        }
    }
}
