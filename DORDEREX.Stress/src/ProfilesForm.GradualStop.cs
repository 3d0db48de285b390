/*
 * Event handlers for the profiles form. They keep dependent controls enabled to match radio
 * buttons and check boxes, and they edit the gradual-stop steps held in m_GradualStopSteps. After
 * an insert or delete, the gradual-stop list is rebuilt from m_GradualStopSteps; after an edit,
 * only the changed row is updated. Either way, row index equals step index. New and existing steps
 * are edited through SlowDownSettingsForm. The recovery and cool-down handlers switch whole sets
 * of label, input and unit controls together.
 */
using System;
using System.Windows.Forms;
using AUTODETECTXLib;

namespace DORDEREX.Stress
{
	/// <summary>
	/// Profiles Config Form
	/// </summary>
	internal partial class ProfilesForm : System.Windows.Forms.Form
	{
		/// <summary>
		/// CheckedChanged fires both for the button being unchecked and for the one being checked.
		/// Acting only on the checked one stops the other handler from overwriting the result. The
		/// 6x2 layout allows the average-beat option but neither lead choice.
		/// </summary>
		private void RhythmstripSixByTwoRadioButton_CheckedChanged(object sender, System.EventArgs e)
		{
			RadioButton rb = (RadioButton) sender;
			if (!rb.Checked)
				return;

			RepSettingRsShowAvgBeatCheckBox.Enabled = true;
			RepSettingRsLeadCombo.Enabled = false;

            Rhythm12plus1RhythmLead.Enabled = false;
            Rhythmstrip12plus1comboBox.Enabled = false;
		}

		/// <summary>
		/// The custom layout allows both the average-beat option and the lead combo.
		/// </summary>
		private void RhythmstripcustomRadioButton_CheckedChanged(object sender, System.EventArgs e)
		{
			RadioButton rb = (RadioButton) sender;
			if (!rb.Checked)
				return;

			RepSettingRsShowAvgBeatCheckBox.Enabled = true;
			RepSettingRsLeadCombo.Enabled = true;

            Rhythm12plus1RhythmLead.Enabled = false;
            Rhythmstrip12plus1comboBox.Enabled = false;
		}

		/// <summary>
		/// The 12+1 layout is the reverse of the custom one: only its own rhythm-lead controls are
		/// usable.
		/// </summary>
		private void RhythmtwelvePlus1RadioButton_CheckedChanged(object sender, System.EventArgs e)
		{
			RadioButton rb = (RadioButton) sender;
			if (!rb.Checked)
				return;

			RepSettingRsShowAvgBeatCheckBox.Enabled = false;
			RepSettingRsLeadCombo.Enabled = false;

			Rhythm12plus1RhythmLead.Enabled = true;
			Rhythmstrip12plus1comboBox.Enabled = true;
		}

        private void GradualStopList_MouseDoubleClick(object sender, MouseEventArgs e)
        {
            // HitTest finds the row under the pointer, so a double-click on empty space below the
            // rows does nothing.
            ListViewItem lvi = GradualStopList.HitTest(e.Location).Item;
            if (lvi != null)
            {
                ChangeGradualStopSettings(lvi);
            }
        }

        /// <summary>
        /// Turning gradual stop on re-runs the selection handler, so the step buttons match the
        /// current selection instead of all becoming enabled. Turning it off disables all four
        /// buttons.
        /// </summary>
        private void RecoveryGradualStop_CheckedChanged(object sender, EventArgs e)
        {
            bool enable = RecoveryGradualStop.Checked;
            GradualStopList.Enabled = enable;
            if (enable)
            {
                GradualStopList_SelectedIndexChanged(GradualStopList, new EventArgs());
                GradualStopList.Focus();
            }
            else
            {
                AddGradualStopStepAbove.Enabled = enable;
                AddGradualStopStepBelow.Enabled = enable;
                EditGradualStopStep.Enabled = enable;
                DeleteGradualStopStep.Enabled = enable;
            }
        }

        private void RecoveryRegularStop_CheckedChanged(object sender, EventArgs e)
        {
            RecoveryCoolDownGroup.Enabled = RecoveryRegularStop.Checked;
        }

        private void RecoveryRhythmStripEnable_CheckedChanged(object sender, System.EventArgs e)
        {
            bool enable = RecoveryRhythmStripEnable.Checked;
            RecoveryRhythmFirstStripTimeLabel.Enabled = enable;
            RecoveryRhythmFirstStripTime.Enabled = enable;
            RecoveryRhythmFirstStripTimeUnit.Enabled = enable;
            RecoveryRhythmRptIntvlLabel.Enabled = enable;
            RecoveryRhythmRptIntvlTime.Enabled = enable;
            RecoveryRhythmRptIntvlUnit.Enabled = enable;
            RecoveryRhythmStripPrintStrip.Enabled = enable;
        }

        private void RecoveryBpEntryEnable_CheckedChanged(object sender, System.EventArgs e)
        {
            bool enable = RecoveryBpEntryEnable.Checked;
            RecoveryBpFirstPromptLabel.Enabled = enable;
            RecoveryBpFirstPromptTime.Enabled = enable;
            RecoveryBpFirstPromptUnit.Enabled = enable;
            RecoveryBpRptIntvlLabel.Enabled = enable;
            RecoveryBpRptIntvlTime.Enabled = enable;
            RecoveryBpRptIntvlUnit.Enabled = enable;
        }

		private void StageListView_DoubleClick(object sender, EventArgs e)
		{
			EditStageButton_Click(sender, e);
		}

		/// <summary>
		/// The speed and grade controls need both cool-down enabled and manual mode. For example,
		/// with cool-down enabled in auto mode, the time controls are usable but speed and grade
		/// are not.
		/// </summary>
		private void SetCoolDownGroupStatus()
		{
            bool enable = RecoveryCoolDownEnable.Checked;

            RecoveryAutoCoolDown.Enabled = enable;
            RecoveryManualCoolDown.Enabled = enable;

            RecoveryCoolDownTimeLabel.Enabled = enable;
            RecoveryCoolDownTime.Enabled = enable;
            RecoveryCoolDownTimeUnit.Enabled = enable;

            bool manual = RecoveryManualCoolDown.Checked;
            RecoveryCoolDownSpeedLabel.Enabled = enable && manual;
            RecoveryCoolDownSpeed.Enabled = enable && manual;
            RecoveryCoolDownSpeedUnit.Enabled = enable && manual;
            RecoveryCoolDownGradeLabel.Enabled = enable && manual;
            RecoveryCoolDownGrade.Enabled = enable && manual;
            RecoveryCoolDownGradeUnit.Enabled = enable && manual;
		}

        /// <summary>
        /// The whole group is recomputed from both check states rather than only the control that
        /// changed.
        /// </summary>
        private void RecoveryAutoCoolDown_CheckedChanged(object sender, EventArgs e)
        {
            SetCoolDownGroupStatus();
        }

        /// <summary>
        /// Rows are numbered from 1 and show speed reduction, grade reduction and duration as
        /// mm:ss. This method selects nothing, so callers choose the row to select afterwards.
        /// </summary>
        private void LoadGradualStopListView()
        {
            GradualStopList.Items.Clear();
            GradualStopList.BeginUpdate();
            for (int stepIndex = 0; stepIndex < m_GradualStopSteps.Count; stepIndex++)
            {
                ListViewItem lvi = new ListViewItem();
                lvi.Text = string.Format("{0}", stepIndex + 1);
                lvi.SubItems.Add(m_GradualStopSteps[stepIndex].SpeedReductionPct.ToString());
                lvi.SubItems.Add(m_GradualStopSteps[stepIndex].GradeReductionPct.ToString());
                lvi.SubItems.Add(GenFunc.ToStringStageTimeMMSS(m_GradualStopSteps[stepIndex].Duration));

                GradualStopList.Items.Add(lvi);
            }
            GradualStopList.EndUpdate();
        }

        private void GradualStopList_SelectedIndexChanged(object sender, EventArgs e)
        {
            bool enable = GradualStopList.SelectedItems.Count > 0;
            AddGradualStopStepAbove.Enabled = enable;
            AddGradualStopStepBelow.Enabled = enable;
            EditGradualStopStep.Enabled = enable;
            // Delete is enabled only when there is more than one row, so the last remaining step
            // cannot be deleted with this button.
            DeleteGradualStopStep.Enabled = enable && GradualStopList.Items.Count > 1;
        }

        /// <summary>
        /// A selection is required. Above inserts at the selected index and Below inserts after it:
        /// with index 1 selected, Above gives 1 and Below gives 2. The new step starts as a default
        /// GradualStopStep, not a copy of the selected one, and is added only on OK.
        /// </summary>
        private void AddGradualStopStep_Click(object sender, EventArgs e)
        {
            if (GradualStopList.SelectedItems.Count > 0)
            {
                int curItemIndex = GradualStopList.SelectedIndices[0];
                int newItemIndex;

                if (sender == (object)AddGradualStopStepAbove)
                {
                    newItemIndex = curItemIndex;
                }
                else
                {
                    newItemIndex = curItemIndex + 1;
                }

                GradualStopStep gs = new GradualStopStep();
                SlowDownSettingsForm slowdownDlg = new SlowDownSettingsForm(gs);
                if (slowdownDlg.ShowDialog() == DialogResult.OK)
                {
                    m_GradualStopSteps.Insert(newItemIndex, gs);

                    LoadGradualStopListView();

                    GradualStopList.Items[newItemIndex].Selected = true;
                    GradualStopList.Focus();
                }
            }
        }

        private void EditGradualStopStep_Click(object sender, EventArgs e)
        {
            if (GradualStopList.SelectedItems.Count > 0)
            {
                ListViewItem lvi = GradualStopList.SelectedItems[0];
                ChangeGradualStopSettings(lvi);
                GradualStopList.Focus();
            }
        }

        /// <summary>
        /// The dialog receives the stored step object itself, not a clone. On OK, only this row's
        /// three sub-item texts are rewritten from that step, without a full reload, so the
        /// selection is kept.
        /// </summary>
        private void ChangeGradualStopSettings(ListViewItem lvi)
        {
            int itemIndex = lvi.Index;

            SlowDownSettingsForm slowdownDlg = new SlowDownSettingsForm(m_GradualStopSteps[itemIndex]);
            if (slowdownDlg.ShowDialog() == DialogResult.OK)
            {
                lvi.SubItems[1].Text = m_GradualStopSteps[itemIndex].SpeedReductionPct.ToString();
                lvi.SubItems[2].Text = m_GradualStopSteps[itemIndex].GradeReductionPct.ToString();
                lvi.SubItems[3].Text = GenFunc.ToStringStageTimeMMSS(m_GradualStopSteps[itemIndex].Duration);
            }
        }

        private void DeleteGradualStopStep_Click(object sender, EventArgs e)
        {
            if (GradualStopList.SelectedItems.Count > 0)
            {
                int curItemIndex = GradualStopList.SelectedItems[0].Index;
                m_GradualStopSteps.RemoveAt(curItemIndex);

                LoadGradualStopListView();

                // If the deleted row was the last one, the selection moves to the new last row:
                // deleting index 2 of 3 selects index 1. Because delete is enabled only with more
                // than one row, at least one row remains to select.
                if (curItemIndex >= GradualStopList.Items.Count)
                {
                    curItemIndex = GradualStopList.Items.Count - 1;
                }
                GradualStopList.Items[curItemIndex].Selected = true;
                GradualStopList.Focus();
            }
        }
	}
}
