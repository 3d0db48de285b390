/*
 * Copies a stress-test profile (m_StressProfile) into the controls of a multi-tab editor form and,
 * in the other direction, checks the edited controls and writes them back. Every page method takes
 * the same switch: false loads controls from the profile, and true checks ranges and then saves.
 * UpdateData runs the pages in a fixed order, and a save stops at the first page that returns
 * false. Closing the form triggers the save unless Cancel has cleared CausesValidation, and a
 * failed save keeps the form open. Range failures show a resource-keyed message and move focus to
 * the offending control.
 */
using System;
using System.Windows.Forms;
using System.ComponentModel;

using DORDEREX.Stress;

namespace DORDEREX.Stress {
    internal partial class ProfilesForm : System.Windows.Forms.Form {

        /// <summary>
        /// When CausesValidation is still true, closing runs the full save, and any page that
        /// returns false sets e.Cancel so the user stays on the form. Cancel_Click clears the flag
        /// first, so this handler then lets the form close without saving anything.
        /// </summary>
        private void ProfilesForm_Closing(object sender, CancelEventArgs e) {
            if (CausesValidation && !UpdateData(true)) {
                e.Cancel = true;
            }
        }

        /// <summary>
        /// The flag must be cleared before Close(), because Close raises the Closing event, and
        /// ProfilesForm_Closing reads the flag at that moment.
        /// </summary>
        private void Cancel_Click(object sender, System.EventArgs e) {
            CausesValidation = false;
            Close();
        }

        /// <summary>
        /// With true, pages are checked and saved in the order General, Exercise, Recovery, ST,
        /// HR/METS, report printing, misc, report settings. The first false return ends the chain,
        /// so pages earlier in the chain may already have written their values into m_StressProfile
        /// even though the save as a whole fails. With false, every page loads and the method
        /// returns true.
        /// </summary>
        private bool UpdateData(bool bSaveAndValidate) {
            if (bSaveAndValidate) {
                if (!UpdateDataGeneralPage(bSaveAndValidate))
                    return false;
                if (!UpdateDataExercisePage(bSaveAndValidate))
                    return false;
                if (!UpdateDataRecoveryPage(bSaveAndValidate))
                    return false;
                if (!UpdateDataSTPage(bSaveAndValidate))
                    return false;
                if (!UpdateDataHRMETSPage(bSaveAndValidate))
                    return false;
                if (!UpdateDataReportPrintingPage(bSaveAndValidate))
                    return false;
                if (!UpdateDataMiscPage(bSaveAndValidate))
                    return false;
                if (!UpdateDataReportSettingsPage(bSaveAndValidate))
                    return false;
            } else {
                // The load branch ignores page results. LoadPreExerciseStageListView runs between
                // the General and Exercise pages, and the misc and report-settings pages load in
                // the opposite order to the save path.
                UpdateDataGeneralPage(bSaveAndValidate);
                LoadPreExerciseStageListView();
                UpdateDataExercisePage(bSaveAndValidate);
                UpdateDataRecoveryPage(bSaveAndValidate);
                UpdateDataSTPage(bSaveAndValidate);
                UpdateDataHRMETSPage(bSaveAndValidate);
                UpdateDataReportPrintingPage(bSaveAndValidate);
                UpdateDataReportSettingsPage(bSaveAndValidate);
                UpdateDataMiscPage(bSaveAndValidate);
            }

            return true;
        }

        /// <summary>
        /// A save needs a non-empty name that either equals the profile's current name (its
        /// ToString) or is not already a key in m_Profiles. Example: while editing profile "A" with
        /// a profile "B" also present, keeping "A" passes, but typing "B" fails with
        /// ProfileNameInUse.
        /// </summary>
        private bool UpdateDataGeneralPage(bool bSaveAndValidate) {
            if (bSaveAndValidate) {
                if (ProfileName.Text.Length == 0) {
                    GenFunc.ShowErrorMessage("EnterProfileName");
                    ProfileName.Focus();
                    return false;
                }

                if (ProfileName.Text != m_StressProfile.ToString() && m_Profiles.ContainsKey(ProfileName.Text)) {
                    GenFunc.ShowErrorMessage("ProfileNameInUse");
                    ProfileName.SelectAll();
                    ProfileName.Focus();
                    return false;
                }

                // Nothing is written to the profile until both name checks have passed.
                m_StressProfile.strProfileName = ProfileName.Text;
                m_StressProfile.SummaryReport = SummaryReportRadio.Checked;
                m_StressProfile.EnableDTS = EnableDTSCheckBox.Checked;
                m_StressProfile.EnableCadProbability = EnableCADCheckBox.Checked;
            } else {
                // The name shown comes from ToString(), the same value the save path compares
                // against when it checks whether the name is unchanged.
                ProfileName.Text = m_StressProfile.ToString();

                if (m_StressProfile.IsDefault) {
                    ProfileType.Text = GenFunc.LoadString("DefaultProfile");
                } else {
                    ProfileType.Text = GenFunc.LoadString("UserDefinedProfile");
                }
                TestType.Text = m_StressProfile.TestType.ToString();

                // Only the radio matching the stored flag is set to true; the other radio of the
                // pair is not assigned here.
                if (m_StressProfile.SummaryReport) {
                    SummaryReportRadio.Checked = true;
                } else {
                    FullReportRadio.Checked = true;
                }


                EnableDTSCheckBox.Checked = m_StressProfile.EnableDTS;
                EnableCADCheckBox.Checked = m_StressProfile.EnableCadProbability;
            }

            return true;
        }

        /// <summary>
        /// Only the stage row selected in ExerciseStageList (m_CurExerciseStageIndex) is checked
        /// and saved. That index also selects the entry in the profile's per-stage RhythmSettings
        /// and BpSettings lists. The save returns true without writing anything when there are no
        /// stages (except for a ramp treadmill protocol) or when no row is selected. Those early
        /// returns also skip saving PrintPeakStrip.
        /// </summary>
        private bool UpdateDataExercisePage(bool bSaveAndValidate) {
            ListViewItem item;
            if (bSaveAndValidate) { // Leaving the data
                // A ramp treadmill protocol gets past this check even with an empty stage list and
                // goes on to the selected-index test.
                if (m_CurProtocolSettings.Stages.Count == 0 && m_CurProtocolSettings.ProtocolType != ProtocolType.RampTreadmillProtocol) {
                    return true;
                }

                if (m_CurExerciseStageIndex < 0) {
                    return true;
                }

                // The ListView indexer throws for an index past the item count, so the stored
                // index must refer to a current row.
                item = ExerciseStageList.Items[m_CurExerciseStageIndex];
                if (item != null) {
                    if (ExerciseRhythmFirstStripTime.IsBlank()) {
                        return false;
                    }

                    // The stage length is parsed from the row's second column in MM:SS form, and
                    // it bounds both the first strip time and the first prompt time. Example: for
                    // a row showing 03:00, a first strip at 03:00 passes (equal is allowed) and
                    // 03:10 fails with FirstStripTimeErr.
                    TimeSpan stageDuration = GenFunc.StageTimeMMSSToTimeSpan(item.SubItems[1].Text);

                    TimeSpan firstStripSpan = ExerciseRhythmFirstStripTime.ToTimeSpan();
                    if (firstStripSpan > stageDuration) {
                        GenFunc.ShowErrorMessage("FirstStripTimeErr");
                        ExerciseRhythmFirstStripTime.Focus();
                        return false;
                    }

                    // A zero interval means no repeat and skips the range test. Any other value
                    // must lie between 30 seconds and 99 minutes 59 seconds inclusive. Example:
                    // 00:20 fails and 00:30 passes.
                    TimeSpan repeatIntervalSpan = ExerciseRhythmRepIntvlTime.ToTimeSpan();
                    if (repeatIntervalSpan != TimeSpan.Zero) {
                        if (repeatIntervalSpan < new TimeSpan(0, 0, 30) ||
                            repeatIntervalSpan > new TimeSpan(0, 99, 59)) {
                            GenFunc.ShowErrorMessage("RhythmStripRepIntvlErr");
                            ExerciseRhythmRepIntvlTime.Focus();
                            return false;
                        }
                    }

                    if (ExerciseBpFirstPromptTime.IsBlank()) {
                        return false;
                    }

                    TimeSpan firstPromptSpan = ExerciseBpFirstPromptTime.ToTimeSpan();
                    if (firstPromptSpan > stageDuration) {
                        GenFunc.ShowErrorMessage("FirstPromptErr");
                        ExerciseBpFirstPromptTime.Focus();
                        return false;
                    }

                    // Uses the same rule as the rhythm repeat, except that the minimum is one
                    // minute. Example: 00:45 fails and 01:00 passes.
                    TimeSpan bpPromptIntervalSpan = ExerciseBpRptIntvlTime.ToTimeSpan();
                    if (bpPromptIntervalSpan != TimeSpan.Zero) {
                        if (bpPromptIntervalSpan < new TimeSpan(0, 1, 0)
                            || bpPromptIntervalSpan > new TimeSpan(0, 99, 59)) {
                            GenFunc.ShowErrorMessage("BpPromptRepIntvlErr");
                            ExerciseBpRptIntvlTime.Focus();
                            return false;
                        }
                    }

                    // Everything checked out for this exercise state - set the settings
                    RhythmSettings rhythmSettings = (RhythmSettings)m_StressProfile.ExercisePhase.RhythmSettings[m_CurExerciseStageIndex];
                    rhythmSettings.FirstRhythmTime = firstStripSpan;
                    rhythmSettings.Enable = ExerciseRhythmStripsEnable.Checked;
                    rhythmSettings.RepeatInterval = repeatIntervalSpan;
                    rhythmSettings.PrintStrip = ExerciseRhythmPrintStrip.Checked;
                    // BP settings use the same stage index as the rhythm settings, so both profile
                    // lists need one entry per stage row. The load path checks this with
                    // AssertSameExerciseStageCount.
                    BpSettings bpSettings = (BpSettings)m_StressProfile.ExercisePhase.BpSettings[m_CurExerciseStageIndex];
                    bpSettings.FirstPromptTime = firstPromptSpan;
                    bpSettings.Enable = ExerciseBPEntryEnable.Checked;
                    bpSettings.RepeatInterval = bpPromptIntervalSpan;
                }
                // PrintPeakStrip applies to the whole phase rather than to one stage. It is saved
                // even when the selected item is null.
                m_StressProfile.ExercisePhase.PrintPeakStrip = ExercisePrintPeakRhythmStrip.Checked;
            } else {
                // Load order matters: the protocol combo is filled first, then the stage rows,
                // then the stage-count check, and last the per-stage settings that refer to those
                // rows.
                LoadExerciseProtocolComboBox();
                LoadExerciseStageListView();
                AssertSameExerciseStageCount();
                LoadExerciseRsAndBpSettings();

                ExercisePrintPeakRhythmStrip.Checked = m_StressProfile.ExercisePhase.PrintPeakStrip;
            }

            return true;
        }

        /// <summary>
        /// The checks run in this order: phase duration (only when the phase is timed), rhythm
        /// strip timing, BP prompt timing, then the settings for the chosen stop type. Regular stop
        /// checks the cool down values, and gradual stop checks the total step time. Only after
        /// every check passes is m_StressProfile.RecoveryPhase written. When the phase is timed,
        /// the first strip, first prompt and cool down times are capped by the phase duration;
        /// otherwise the cap is 99:59.
        /// </summary>
        private bool UpdateDataRecoveryPage(bool bSaveAndValidate) {
            if (bSaveAndValidate) {
                bool bTimedPhase = RecoveryTimePhase.Checked;
                // This stays zero for an untimed phase and is then read only by checks guarded by
                // bTimedPhase.
                TimeSpan recoveryPhaseDuration = new TimeSpan();
                if (bTimedPhase) {
                    if (RecoveryPhaseDuration.IsBlank()) {
                        return false;
                    }

                    recoveryPhaseDuration = RecoveryPhaseDuration.ToTimeSpan();
                    // The duration must lie between one minute and 99:59. Example: 00:45 fails
                    // with RecoveryPhaseDurErr.
                    if (recoveryPhaseDuration < new TimeSpan(0, 1, 0) || recoveryPhaseDuration > new TimeSpan(0, 99, 59)) {
                        GenFunc.ShowErrorMessage("RecoveryPhaseDurErr");
                        RecoveryPhaseDuration.Focus();
                        return false;
                    }
                }

                // These stay zero when strips are disabled. The save step writes them only when
                // Enable is true, so the profile keeps its earlier first time and interval.
                TimeSpan firstStripSpan = new TimeSpan();
                TimeSpan repeatIntervalSpan = new TimeSpan();
                if (RecoveryRhythmStripEnable.Checked) {
                    if (RecoveryRhythmFirstStripTime.IsBlank()) {
                        return false;
                    }

                    firstStripSpan = RecoveryRhythmFirstStripTime.ToTimeSpan();
                    repeatIntervalSpan = RecoveryRhythmRptIntvlTime.ToTimeSpan();

                    if (bTimedPhase) {
                        // Example: with a timed phase of 05:00, a first strip at 05:00 passes and
                        // one at 05:01 fails. The lower test rejects a negative span returned by
                        // ToTimeSpan.
                        if (firstStripSpan < new TimeSpan(0) || firstStripSpan > recoveryPhaseDuration) {
                            GenFunc.ShowErrorMessage("RecoveryFirstStripTimePhaseErr");
                            RecoveryRhythmFirstStripTime.Focus();
                            return false;
                        }
                    }
                    if (!bTimedPhase) {
                        if (firstStripSpan < new TimeSpan(0)
                            || firstStripSpan > new TimeSpan(0, 99, 59)) {
                            GenFunc.ShowErrorMessage("RecoveryFirstStripNoTimePhaseErr");
                            RecoveryRhythmFirstStripTime.Focus();
                            return false;
                        }
                    }
                    // Zero turns repeats off. Any other value needs the same 30-second minimum as
                    // on the exercise page.
                    if (repeatIntervalSpan != TimeSpan.Zero) {
                        if (repeatIntervalSpan < new TimeSpan(0, 0, 30) ||
                            repeatIntervalSpan > new TimeSpan(0, 99, 59)) {
                            GenFunc.ShowErrorMessage("RhythmStripRepIntvlErr");
                            RecoveryRhythmRptIntvlTime.Focus();
                            return false;
                        }
                    }
                }

                // Same pattern as the rhythm block above, with the one-minute minimum for the BP
                // repeat interval.
                TimeSpan firstPromptSpan = new TimeSpan();
                TimeSpan bpPromptIntervalSpan = new TimeSpan();
                if (RecoveryBpEntryEnable.Checked) {
                    if (RecoveryBpFirstPromptTime.IsBlank()) {
                        return false;
                    }

                    firstPromptSpan = RecoveryBpFirstPromptTime.ToTimeSpan();
                    bpPromptIntervalSpan = RecoveryBpRptIntvlTime.ToTimeSpan();

                    if (bTimedPhase) {
                        if (firstPromptSpan < new TimeSpan(0) || firstPromptSpan > recoveryPhaseDuration) {
                            GenFunc.ShowErrorMessage("RecoveryFirstPromptPhaseDurErr");
                            RecoveryBpFirstPromptTime.Focus();
                            return false;
                        }
                    }
                    if (!bTimedPhase) {
                        if (firstPromptSpan < new TimeSpan(0)
                            || firstPromptSpan > new TimeSpan(0, 99, 59)) {
                            GenFunc.ShowErrorMessage("RecoveryFirstPromptErr");
                            RecoveryBpFirstPromptTime.Focus();
                            return false;
                        }
                    }
                    if (bpPromptIntervalSpan != TimeSpan.Zero) {
                        if (bpPromptIntervalSpan < new TimeSpan(0, 1, 0)
                            || bpPromptIntervalSpan > new TimeSpan(0, 99, 59)) {
                            GenFunc.ShowErrorMessage("BpPromptRepIntvlErr");
                            RecoveryBpRptIntvlTime.Focus();
                            return false;
                        }
                    }
                }

                // Cool down time is checked only for a regular stop with cool down enabled, and
                // speed and grade are checked only when manual cool down is chosen. Otherwise
                // these keep their zero defaults, and the save step writes them only under the
                // same conditions.
                TimeSpan coolDownDuration = new TimeSpan();
                double coolDownGrade = 0.0;
                double coolDownSpeed = 0.0;
                if (RecoveryRegularStop.Checked) {
                    if (RecoveryCoolDownEnable.Checked) {
                        if (RecoveryCoolDownTime.IsBlank()) {
                            return false;
                        }

                        coolDownDuration = RecoveryCoolDownTime.ToTimeSpan();

                        if (bTimedPhase) {
                            if (coolDownDuration < new TimeSpan(0) || coolDownDuration > recoveryPhaseDuration) {
                                GenFunc.ShowErrorMessage("RecoveryCoolDownTimePhaseErr");
                                RecoveryCoolDownTime.Focus();
                                return false;
                            }
                        }
                        if (!bTimedPhase) {
                            if (coolDownDuration < new TimeSpan(0) || coolDownDuration > new TimeSpan(0, 99, 59)) {
                                GenFunc.ShowErrorMessage("RecoveryCoolDownTimeErr");
                                RecoveryCoolDownTime.Focus();
                                return false;
                            }
                        }

                        if (RecoveryManualCoolDown.Checked) {
                            if (RecoveryCoolDownSpeed.IsBlank()) {
                                return false;
                            }
                            if (RecoveryCoolDownGrade.IsBlank() || !RecoveryCoolDownGrade.IsValidDecimalGrade()) {
                                return false;
                            }

                            // Parsing relies on the blank and grade checks above. A speed that is
                            // not a number reads as 0 and gets the range message below.
                            coolDownGrade = double.Parse(RecoveryCoolDownGrade.Text);
                            double.TryParse(RecoveryCoolDownSpeed.Text, out coolDownSpeed);

                            // Speed limits depend on units: 1.5 to 5.0 in metric (kph), otherwise
                            // 1.0 to 3.0 (mph). Example: in metric, 1.2 fails with
                            // RecoverySpeedKphErr; in imperial, 2.5 passes.
                            if (m_bUsingMetric) {
                                if (coolDownSpeed < 1.5 || coolDownSpeed > 5.0) {
                                    GenFunc.ShowErrorMessage("RecoverySpeedKphErr");
                                    RecoveryCoolDownSpeed.Focus();
                                    return false;
                                }
                            } else if (coolDownSpeed < 1.0 || coolDownSpeed > 3.0) {
                                GenFunc.ShowErrorMessage("RecoverySpeedMphErr");
                                RecoveryCoolDownSpeed.Focus();
                                return false;
                            }

                            // Grade must lie between 0 and 10 inclusive in either unit system.
                            if (coolDownGrade < 0.0 || coolDownGrade > 10.0) {
                                GenFunc.ShowErrorMessage("RecoveryGradeErr");
                                RecoveryCoolDownGrade.Focus();
                                return false;
                            }
                        }
                    }
                } else if (RecoveryGradualStop.Checked) {
                    // Sums the step durations from the form's working list m_GradualStopSteps, so
                    // an empty list totals zero. Example: steps of 1:00, 1:30 and 2:00 total 4:30,
                    // which fails against a timed phase of 04:00. An untimed phase has no limit
                    // here.
                    TimeSpan duration = new TimeSpan(0,0,0);
                    for (int i = 0; i < m_GradualStopSteps.Count; i++) {
                        duration += m_GradualStopSteps[i].Duration;
                    }
                    if (bTimedPhase && duration > recoveryPhaseDuration) {
                        GenFunc.ShowErrorMessage("RecoveryGradualStopTimePhaseErr");
                        GradualStopList.Focus();
                        return false;
                    }
                }

                RecoveryPhase recoveryPhase = m_StressProfile.RecoveryPhase;
                recoveryPhase.TimedPhase = RecoveryTimePhase.Checked;
                // For an untimed phase, PhaseDuration is left unchanged, so the earlier value
                // returns if timing is switched back on.
                if (recoveryPhase.TimedPhase) {
                    recoveryPhase.PhaseDuration = recoveryPhaseDuration;
                }
                recoveryPhase.RhythmSettings.Enable = RecoveryRhythmStripEnable.Checked;
                if (recoveryPhase.RhythmSettings.Enable) {
                    recoveryPhase.RhythmSettings.FirstRhythmTime = firstStripSpan;
                    recoveryPhase.RhythmSettings.RepeatInterval = repeatIntervalSpan;
                }
                recoveryPhase.RhythmSettings.PrintStrip = RecoveryRhythmStripPrintStrip.Checked;

                recoveryPhase.BpSettings.Enable = RecoveryBpEntryEnable.Checked;
                if (recoveryPhase.BpSettings.Enable) {
                    recoveryPhase.BpSettings.FirstPromptTime = firstPromptSpan;
                    recoveryPhase.BpSettings.RepeatInterval = bpPromptIntervalSpan;
                }

                // Whenever neither the stop-belt nor the gradual-stop radio is checked, the stop
                // type is saved as RegularStop.
                if (RecoveryStopBelt.Checked) {
                    recoveryPhase.StopType = TreadmillStopType.StopBelt;
                } else if (RecoveryGradualStop.Checked) {
                    recoveryPhase.StopType = TreadmillStopType.GradualStop;
                } else {
                    recoveryPhase.StopType = TreadmillStopType.RegularStop;
                }

                // The cool down flags are saved whatever the stop type. Duration is saved only for
                // a regular stop with cool down on, and speed and grade only when the cool down is
                // also manual. Speed is always stored in mph.
                recoveryPhase.EnableCoolDown = RecoveryCoolDownEnable.Checked;
                recoveryPhase.AutoCoolDown = RecoveryAutoCoolDown.Checked;
                if (recoveryPhase.StopType == TreadmillStopType.RegularStop && recoveryPhase.EnableCoolDown) {
                    recoveryPhase.CoolDownDuration = coolDownDuration;
                    if (!recoveryPhase.AutoCoolDown) {
                        if (m_bUsingMetric) {
                            recoveryPhase.SpeedInMph = GenFunc.KphToMph(coolDownSpeed);
                        } else {
                            recoveryPhase.SpeedInMph = coolDownSpeed;
                        }
                        recoveryPhase.Grade = coolDownGrade;
                    }
                }

                // Save the gradual stop steps to the profile
                recoveryPhase.GradualStopSteps.Clear();
                // The profile's list is cleared and refilled with new GradualStopStep objects
                // built from each step's fields, so the form's list and the profile do not share
                // step objects. This runs for every stop type.
                for (int i = 0; i < m_GradualStopSteps.Count; i++) {
                    GradualStopStep gradualStopStep = m_GradualStopSteps[i];
                    recoveryPhase.GradualStopSteps.Add(new GradualStopStep(gradualStopStep.SpeedReductionPct, gradualStopStep.GradeReductionPct, gradualStopStep.Duration));
                }

                recoveryPhase.PrintEndStrip = RecoveryPrintEndRhythmStrip.Checked;
            } else {
                // After each checkbox or radio is set, its CheckedChanged handler is called
                // directly. WinForms raises CheckedChanged only when the value actually changes,
                // so without these calls the dependent controls could stay out of step with the
                // loaded values.
                RecoveryPhase recoveryPhase = m_StressProfile.RecoveryPhase;
                RecoveryTimePhase.Checked = recoveryPhase.TimedPhase;
                // The duration box is editable only while the phase is timed.
                RecoveryPhaseDuration.Enabled = RecoveryTimePhase.Checked;
                RecoveryPhaseDuration.SetTextStageTimeMMSS(recoveryPhase.PhaseDuration);

                RecoveryRhythmStripEnable.Checked = recoveryPhase.RhythmSettings.Enable;
                RecoveryRhythmStripEnable_CheckedChanged(RecoveryRhythmStripEnable, new System.EventArgs());
                RecoveryRhythmFirstStripTime.SetTextStageTimeMMSS(recoveryPhase.RhythmSettings.FirstRhythmTime);
                RecoveryRhythmRptIntvlTime.SetTextStageTimeMMSS(recoveryPhase.RhythmSettings.RepeatInterval);
                RecoveryRhythmStripPrintStrip.Checked = recoveryPhase.RhythmSettings.PrintStrip;

                RecoveryBpEntryEnable.Checked = recoveryPhase.BpSettings.Enable;
                RecoveryBpEntryEnable_CheckedChanged(RecoveryBpEntryEnable, new System.EventArgs());
                RecoveryBpFirstPromptTime.SetTextStageTimeMMSS(recoveryPhase.BpSettings.FirstPromptTime);
                RecoveryBpRptIntvlTime.SetTextStageTimeMMSS(recoveryPhase.BpSettings.RepeatInterval);

                if (recoveryPhase.StopType == TreadmillStopType.StopBelt) {
                    RecoveryStopBelt.Checked = true;
                } else if (recoveryPhase.StopType == TreadmillStopType.GradualStop) {
                    RecoveryGradualStop.Checked = true;
                } else {
                    RecoveryRegularStop.Checked = true;
                }
                // Both stop-type handlers are called whichever stop type was loaded.
                RecoveryRegularStop_CheckedChanged(RecoveryRegularStop, new System.EventArgs());
                RecoveryGradualStop_CheckedChanged(RecoveryGradualStop, new System.EventArgs());

                // Populate the gradual stop listview from the profile
                LoadGradualStopListView();

                RecoveryCoolDownEnable.Checked = recoveryPhase.EnableCoolDown;
                RecoveryCoolDownEnable_CheckedChanged(RecoveryCoolDownEnable, new System.EventArgs());
                if (recoveryPhase.AutoCoolDown) {
                    RecoveryAutoCoolDown.Checked = true;
                } else {
                    RecoveryManualCoolDown.Checked = true;
                }
                RecoveryAutoCoolDown_CheckedChanged(RecoveryAutoCoolDown, new System.EventArgs());

                // The stored speed is in mph. For metric display it is converted with MphToKph,
                // shown to one decimal place, and the control's range is set to the same 1.5 to
                // 5.0 limits the save path enforces. Imperial display uses the default ToString
                // with no fixed format.
                string speedUnit = GenFunc.LoadString("LabelMph");
                if (m_bUsingMetric) {
                    speedUnit = GenFunc.LoadString("LabelKph");
                    RecoveryCoolDownSpeed.Text = GenFunc.MphToKph(recoveryPhase.SpeedInMph).ToString("#0.0");
                    RecoveryCoolDownSpeed.RangeFloatMax = 5.0;
                    RecoveryCoolDownSpeed.RangeFloatMin = 1.5;
                } else {
                    RecoveryCoolDownSpeed.Text = recoveryPhase.SpeedInMph.ToString();
                    RecoveryCoolDownSpeed.RangeFloatMax = 3.0;
                    RecoveryCoolDownSpeed.RangeFloatMin = 1.0;
                }

                RecoveryCoolDownSpeedUnit.Text = speedUnit;
                RecoveryCoolDownTime.SetTextStageTimeMMSS(recoveryPhase.CoolDownDuration);
                RecoveryCoolDownGrade.Text = recoveryPhase.Grade.ToString("#0.0");

                // The treadmill stop group is hidden for non-treadmill tests. It is never made
                // visible here, so for treadmill tests it keeps the designer's visibility.
                if (m_StressProfile.TestType != DORDEREX.Stress.TestType.Treadmill) {
                    StopTreadmillGroup.Visible = false;
                }

                RecoveryPrintEndRhythmStrip.Checked = recoveryPhase.PrintEndStrip;
            }

            return true;
        }

        /// <summary>
        /// The user-defined interval is read and checked only when m_curStMeasPoint is
        /// J_UserDefined, and it must lie between 0 and 120 inclusive. The saved measurement point
        /// comes from m_curStMeasPoint rather than from reading the radio buttons here.
        /// </summary>
        private bool UpdateDataSTPage(bool bSaveAndValidate) {
            if (bSaveAndValidate) {
                // Determine which custom interval is active, validate it, and update accordingly
                int iUserDefinedInterval = 0;
                if (m_curStMeasPoint == ST_MEAS_POINT.J_UserDefined) {
                    if (STUserDefinedIntvl.IsBlank()) {
                        return false;
                    }
                    iUserDefinedInterval = Int32.Parse(STUserDefinedIntvl.Text);
                    if (iUserDefinedInterval < 0 || iUserDefinedInterval > 120) {
                        // The ST tab is selected before the message so the focused field is
                        // visible. The save can start from any tab when the form closes.
                        tabControl1.SelectedTab = STPage;
                        GenFunc.ShowErrorMessage("STIntvlErr");
                        STUserDefinedIntvl.SelectAll();
                        STUserDefinedIntvl.Focus();
                        return false;
                    }
                }

                // Validation passed, continue with conversions
                m_StressProfile.StSettings.LevelInMM = STMmRadio.Checked;
                m_StressProfile.StSettings.SlopeInMvPerSec = STMvSecRadio.Checked;
                m_StressProfile.StSettings.StMeasPoint = m_curStMeasPoint;
                // If a different point is saved, the stored UserDefinedInterval keeps its earlier
                // value.
                if (m_curStMeasPoint == ST_MEAS_POINT.J_UserDefined) {
                    m_StressProfile.StSettings.UserDefinedInterval = iUserDefinedInterval;
                }
            } else {
                STMmRadio.Checked = m_StressProfile.StSettings.LevelInMM;
                STMvRadio.Checked = !(m_StressProfile.StSettings.LevelInMM);
                STMvSecRadio.Checked = m_StressProfile.StSettings.SlopeInMvPerSec;
                STMmSecRadio.Checked = !(m_StressProfile.StSettings.SlopeInMvPerSec);
                // The interval text is loaded whatever the measurement point, so it is already
                // filled in if the user switches to user-defined.
                STUserDefinedIntvl.Text = m_StressProfile.StSettings.UserDefinedInterval.ToString();
                switch (m_StressProfile.StSettings.StMeasPoint) {
                    case ST_MEAS_POINT.J_60:
                        STRadioJ60msec.Checked = true;
                        break;
                    case ST_MEAS_POINT.J_80:
                        STRadioJ80msec.Checked = true;
                        break;
                    case ST_MEAS_POINT.J_HrVariable:
                        STRadioHRVar.Checked = true;
                        break;
                    // Any stored value other than the three named points selects the user-defined
                    // radio.
                    case ST_MEAS_POINT.J_UserDefined:
                    default:
                        STRadioUserDefined.Checked = true;
                        break;
                }
            }

            return true;
        }

        /// <summary>
        /// X and Y are required and checked only when the XY radio is selected: X must be an
        /// integer from 100 to 300, and Y a number from 0.1 to 2.0. Target HR and METS percentages
        /// are always required and must each lie between 50 and 100. Example: a target HR of 85
        /// passes and 45 fails with HrMetsTargetHRErr.
        /// </summary>
        private bool UpdateDataHRMETSPage(bool bSaveAndValidate) {
            if (bSaveAndValidate) {
                int xValue = 0;
                double yValue = 0;
                if (HRMETSRadioXY.Checked) {
                    if (HRMETSXValue.IsBlank()) {
                        return false;
                    }
                    if (HRMETSYValue.IsBlank()) {
                        return false;
                    }
                    xValue = Int32.Parse(HRMETSXValue.Text);
                    yValue = Double.Parse(HRMETSYValue.Text);
                    if (xValue < 100 || xValue > 300) {
                        tabControl1.SelectedTab = HrMetsPage;
                        GenFunc.ShowErrorMessage("HrMetsXValueErr");
                        HRMETSXValue.SelectAll();
                        HRMETSXValue.Focus();
                        return false;
                    }
                    if (yValue < 0.1 || yValue > 2.0) {
                        tabControl1.SelectedTab = HrMetsPage;
                        GenFunc.ShowErrorMessage("HrMetsYValueErr");
                        HRMETSYValue.SelectAll();
                        HRMETSYValue.Focus();
                        return false;
                    }
                }

                if (HRMETSTargetHR.IsBlank()) {
                    return false;
                }
                if (HRMETSTargetMETS.IsBlank()) {
                    return false;
                }
                int targetHR = Int32.Parse(HRMETSTargetHR.Text);
                int targetMETS = Int32.Parse(HRMETSTargetMETS.Text);
                if (targetHR < 50 || targetHR > 100) {
                    tabControl1.SelectedTab = HrMetsPage;
                    GenFunc.ShowErrorMessage("HrMetsTargetHRErr");
                    HRMETSTargetHR.SelectAll();
                    HRMETSTargetHR.Focus();
                    return false;
                }
                if (targetMETS < 50 || targetMETS > 100) {
                    tabControl1.SelectedTab = HrMetsPage;
                    GenFunc.ShowErrorMessage("HrMetsTargetMETSErr");
                    HRMETSTargetMETS.SelectAll();
                    HRMETSTargetMETS.Focus();
                    return false;
                }

                // X and Y are written only in XY mode, so with the 220-minus-age option the
                // profile keeps its earlier X and Y.
                m_StressProfile.HrMetsSettings.Use220MinusAge = HRMETSRadio220.Checked;
                if (HRMETSRadioXY.Checked) {
                    m_StressProfile.HrMetsSettings.XValue = xValue;
                    m_StressProfile.HrMetsSettings.YValue = yValue;
                }
                m_StressProfile.HrMetsSettings.TargetHrPercent = targetHR;
                m_StressProfile.HrMetsSettings.TargetMetsPercent = targetMETS;
            } else {
                HRMETSRadio220.Checked = m_StressProfile.HrMetsSettings.Use220MinusAge;
                // Both radios are set explicitly from the one stored flag.
                HRMETSRadioXY.Checked = !m_StressProfile.HrMetsSettings.Use220MinusAge;
                HRMETSXValue.Text = m_StressProfile.HrMetsSettings.XValue.ToString();
                HRMETSYValue.Text = m_StressProfile.HrMetsSettings.YValue.ToString();
                HRMETSTargetHR.Text = m_StressProfile.HrMetsSettings.TargetHrPercent.ToString();
                HRMETSTargetMETS.Text = m_StressProfile.HrMetsSettings.TargetMetsPercent.ToString();
            }

            return true;
        }

        /// <summary>
        /// This page has no checks, so the save branch never fails. On load, the lead format radios
        /// are set from m_bUsingStd12Lead rather than from the saved Standard12Lead, and that same
        /// flag chooses which lead group list is loaded.
        /// </summary>
        private bool UpdateDataMiscPage(bool bSaveAndValidate) {
            if (bSaveAndValidate) {
                m_StressProfile.MiscSettings.Borg10PointScale = TenPointRadio.Checked;
                m_StressProfile.MiscSettings.DisableQuickEdit = RestingECGDisableQuickEdit.Checked;
                m_StressProfile.MiscSettings.Standard12Lead = StandardRadio.Checked;
                m_StressProfile.MiscSettings.RtLeadGroup = RTLeadGroupComboBox.SelectedIndex;
            } else {
                TenPointRadio.Checked = m_StressProfile.MiscSettings.Borg10PointScale;
                TwentyPointRadio.Checked = !m_StressProfile.MiscSettings.Borg10PointScale;
                RestingECGDisableQuickEdit.Checked = m_StressProfile.MiscSettings.DisableQuickEdit;
                StandardRadio.Checked = m_bUsingStd12Lead;
                CabrerraRadio.Checked = !m_bUsingStd12Lead;

                // The combo is cleared and refilled for the current lead format before the saved
                // index is restored, so RtLeadGroup is an index into that list.
                // ComboBox.SelectedIndex throws for a value outside the item range other than -1.
                RTLeadGroupComboBox.Items.Clear();
                LeadData.LoadLgComboBox(RTLeadGroupComboBox, m_bUsingStd12Lead);
                RTLeadGroupComboBox.SelectedIndex = m_StressProfile.MiscSettings.RtLeadGroup;
            }

            return true;
        }

        /// <summary>
        /// At least one of the seven report sections must be checked. Otherwise
        /// RepPrintingNoReportErr is shown and nothing on this page is written. The summary or
        /// detailed choices for average beats and rhythm strips are saved from the summary radios
        /// even when their section is off.
        /// </summary>
        private bool UpdateDataReportPrintingPage(bool bSaveAndValidate) {
            if (bSaveAndValidate) {
                // Can't be no report
                bool bPrintReport = RepPrintingCoverPage.Checked || RepPrintingSummaryTable.Checked
                    || RepPrintingTrendReport.Checked || RepPrintingAverageBeats.Checked
                    || RepPrintingRhythmStrips.Checked || RepPrintingRestingECGRepot.Checked
                    || RepPrintingFullDisclosure.Checked;

                if (!bPrintReport) {
                    GenFunc.ShowErrorMessage("RepPrintingNoReportErr");
                    return false;
                }

                m_StressProfile.ReportPages.CoverPage = RepPrintingCoverPage.Checked;
                m_StressProfile.ReportPages.SummaryTable = RepPrintingSummaryTable.Checked;
                m_StressProfile.ReportPages.TrendReport = RepPrintingTrendReport.Checked;

                m_StressProfile.ReportPages.AverageBeatReport = RepPrintingAverageBeats.Checked;
                m_StressProfile.ReportPages.SummaryAverageBeats = RepPrintingSumaryAvgRadio.Checked;

                m_StressProfile.ReportPages.RhythmStripReport = RepPrintingRhythmStrips.Checked;
                m_StressProfile.ReportPages.SummaryRhythmStrips = RepPrintingSummaryRhythmRadio.Checked;

                m_StressProfile.ReportPages.RestingEcgReport = RepPrintingRestingECGRepot.Checked;

                m_StressProfile.ReportPages.FullDisclosureReport = RepPrintingFullDisclosure.Checked;
            } else {

                RepPrintingCoverPage.Checked = m_StressProfile.ReportPages.CoverPage;
                RepPrintingSummaryTable.Checked = m_StressProfile.ReportPages.SummaryTable;
                RepPrintingTrendReport.Checked = m_StressProfile.ReportPages.TrendReport;

                RepPrintingAverageBeats.Checked = m_StressProfile.ReportPages.AverageBeatReport;
                // The handler is called directly so the summary and detailed radios follow the
                // loaded checkbox. As on the recovery page, setting an unchanged Checked value
                // raises no event.
                RepPrintingAverageBeats_CheckedChanged(RepPrintingAverageBeats, new System.EventArgs());
                // The detailed radio is chosen whenever the summary flag is false; the rhythm
                // strip pair below follows the same rule.
                if (m_StressProfile.ReportPages.SummaryAverageBeats) {
                    RepPrintingSumaryAvgRadio.Checked = true;
                } else {
                    RepPrintingDetailedAvgRadio.Checked = true;
                }

                RepPrintingRhythmStrips.Checked = m_StressProfile.ReportPages.RhythmStripReport;
                RepPrintingRhythmStrips_CheckedChanged(RepPrintingRhythmStrips, new System.EventArgs());
                if (m_StressProfile.ReportPages.SummaryRhythmStrips) {
                    RepPrintingSummaryRhythmRadio.Checked = true;
                } else {
                    RepPrintingDetailedRhythmRadio.Checked = true;
                }

                RepPrintingRestingECGRepot.Checked = m_StressProfile.ReportPages.RestingEcgReport;

                RepPrintingFullDisclosure.Checked = m_StressProfile.ReportPages.FullDisclosureReport;
            }

            return true;
        }
    }
}
