/*
 * Binds a stress-test profile to the editor's controls: report settings, the pre-exercise stage
 * list, and the per-stage rhythm-strip and BP-prompt settings of the exercise phase.
 * UpdateDataReportSettingsPage copies values in either direction between m_StressProfile and the
 * controls. The protocol combo is filled from m_Protocols, filtered to one protocol type. Choosing
 * a protocol rebuilds the parallel RhythmSettings and BpSettings lists, one pair per stage, which
 * are indexed by m_CurExerciseStageIndex. The stage list view shows stage durations, and selecting
 * a row loads that stage's pair into the controls. The selection handlers use m_iResetCount and
 * m_bExercisePageDataInvalid to put the old selection back when its edited data fails to save.
 */
using System;
using System.Drawing;
using System.Collections;
using System.Windows.Forms;
using System.Threading;
using FarPoint.Win.Spread;
using FarPoint.Win.Spread.CellType;

namespace DORDEREX.Stress
{
	internal partial class ProfilesForm : System.Windows.Forms.Form
	{
		/// <summary>
		/// Transfer data from controls to data members and verify the validation
		/// </summary>
		/// <param name="bSaveAndValidate">true for store; false for laod data into controls</param>
		private bool UpdateDataReportSettingsPage(bool bSaveAndValidate)
		{
			// Both branches return true, so nothing in this method rejects a value; any validation
			// has to happen elsewhere.
			if (bSaveAndValidate)
			{
				// Each rhythm format and each strip length is stored as its own boolean, copied
				// from its radio button, rather than as one enum value.
				m_StressProfile.ReportSettings.Use6x2RhythmFormat =	(RhythmstripSixByTwoRadioButton.Checked);
				m_StressProfile.ReportSettings.UseCustomLeadRhythmFormat = (RhythmstripcustomRadioButton.Checked);
				m_StressProfile.ReportSettings.Use12Plus1LeadRhythmFormat = (RhythmtwelvePlus1RadioButton.Checked);
				m_StressProfile.ReportSettings.ShowAvgBeats = (this.RepSettingRsShowAvgBeatCheckBox.Checked);
				m_StressProfile.ReportSettings.RhythmStrip10Seconds = (this.TenSecondsStripRadioButton.Checked);
				m_StressProfile.ReportSettings.RhythmStrip30Seconds = (this.ThirtySecondsStripRadioButton.Checked);
				m_StressProfile.ReportSettings.RhythmStripContinuous = (this.ContinuousstripRadioButton.Checked);

				// Combo selections are saved as raw indexes. They only keep their meaning if the
				// load branch refills the combos with the same items in the same order, which
				// depends on MiscSettings.Standard12Lead.
				m_StressProfile.ReportSettings.RhythmLeads = this.RepSettingRsLeadCombo.SelectedIndex;
				// The resting ECG format is not read from the radio buttons here. It comes from
				// m_curRepSettingRestECGFormat, which
				// RepSettingRestingECGFormatRadio_CheckedChanged sets whenever a format radio
				// becomes checked.
				m_StressProfile.ReportSettings.RestingEcgFormat = m_curRepSettingRestECGFormat;
				m_StressProfile.ReportSettings.TwelvePlusOneRhythmLead = this.RepSettingTwelvePlusOneLeadCombo.SelectedIndex;
				m_StressProfile.ReportSettings.Rhythm12Plus1RhythmLead = this.Rhythmstrip12plus1comboBox.SelectedIndex;
				// The combo index is cast directly to RESTING_LEAD_GROUPS, so the item order must
				// match the enum values; the load branch reverses this with an (int) cast.
				m_StressProfile.ReportSettings.RestingLeadGroup = (RESTING_LEAD_GROUPS) this.RepSettingTwelvePlusThreeLeadCombo.SelectedIndex;

				// Red is the fallback when neither black nor green is checked. This mirrors the
				// load switch, where RED and any unknown value both check the red button.
				if (this.RepSettingBlackGridRadio.Checked)
					m_StressProfile.ReportSettings.GridColor = GRID_COLOR.BLACK;
				else if (this.RepSettingGreenGridRadio.Checked)
					m_StressProfile.ReportSettings.GridColor = GRID_COLOR.GREEN;
				else
					m_StressProfile.ReportSettings.GridColor = GRID_COLOR.RED;

				// Only the save-and-print button is read; a false value means save-only.
				m_StressProfile.ReportSettings.SaveAndPrintEcg = SaveAndPrintRadioButton.Checked;
				return true;
			}
			else
			{
				RhythmstripSixByTwoRadioButton.Checked = m_StressProfile.ReportSettings.Use6x2RhythmFormat;
				RhythmstripcustomRadioButton.Checked =  m_StressProfile.ReportSettings.UseCustomLeadRhythmFormat;
				RhythmtwelvePlus1RadioButton.Checked = m_StressProfile.ReportSettings.Use12Plus1LeadRhythmFormat;
				RepSettingRsShowAvgBeatCheckBox.Checked = m_StressProfile.ReportSettings.ShowAvgBeats;
				TenSecondsStripRadioButton.Checked = m_StressProfile.ReportSettings.RhythmStrip10Seconds;
				ThirtySecondsStripRadioButton.Checked = m_StressProfile.ReportSettings.RhythmStrip30Seconds;
				ContinuousstripRadioButton.Checked = m_StressProfile.ReportSettings.RhythmStripContinuous;
				// The combo is refilled for the current lead standard before its index is set, so
				// the stored index selects from the matching item list.
				LeadData.LoadLgComboBox(RepSettingRsLeadCombo, m_StressProfile.MiscSettings.Standard12Lead);
				RepSettingRsLeadCombo.SelectedIndex = m_StressProfile.ReportSettings.RhythmLeads;
				// Any format other than the three named cases, TWELVE_PLUS_THREE_RHYTHM included,
				// checks the twelve-plus-three radio.
				switch (m_StressProfile.ReportSettings.RestingEcgFormat)
				{
					case RESTING_ECG_FORMAT.SIX_BY_TWO:
						RepSettingSixByTwoRadio.Checked = true;
						break;
					
					case RESTING_ECG_FORMAT.TWELVE_LEAD_SIMULTANEOUS:
						RepSettingTwelveRadio.Checked = true;
						break;
					
					case RESTING_ECG_FORMAT.TWELVE_PLUS_ONE_RHYTHM:
						RepSettingTwelvePlusOneRadio.Checked = true;
						break;
					
					default:
						RepSettingTwelvePlusThreeRadio.Checked = true;
						break;
				}

				// The same loader fills both twelve-plus-one combos, so their stored indexes refer
				// to the same lead list.
				GenFunc.LoadRsLeadComboBox(RepSettingTwelvePlusOneLeadCombo,m_StressProfile.MiscSettings.Standard12Lead);
				RepSettingTwelvePlusOneLeadCombo.SelectedIndex = m_StressProfile.ReportSettings.TwelvePlusOneRhythmLead;

				GenFunc.LoadRsLeadComboBox(Rhythmstrip12plus1comboBox, m_StressProfile.MiscSettings.Standard12Lead);
				Rhythmstrip12plus1comboBox.SelectedIndex = m_StressProfile.ReportSettings.Rhythm12Plus1RhythmLead;

				GenFunc.LoadRs3LeadGrpComboBox(RepSettingTwelvePlusThreeLeadCombo, m_StressProfile.MiscSettings.Standard12Lead);
				RepSettingTwelvePlusThreeLeadCombo.SelectedIndex = (int) m_StressProfile.ReportSettings.RestingLeadGroup;

				switch ( m_StressProfile.ReportSettings.GridColor)
				{
					case GRID_COLOR.BLACK:
						RepSettingBlackGridRadio.Checked = true;
						break;
					
					case GRID_COLOR.GREEN:
						RepSettingGreenGridRadio.Checked = true;
						break;

					case GRID_COLOR.RED:
					default:
						RepSettingRedGridRadio.Checked = true;
						break;
				}

				// Exactly one of the two save radios is checked, depending on the stored flag.
				if (m_StressProfile.ReportSettings.SaveAndPrintEcg == true)
					SaveAndPrintRadioButton.Checked = true;
				else
					SaveOnlyRadioButton.Checked = true;
				return true;
			}
		}
		
		/// <summary>
		/// Load pre-exercise stage list into the list view.
		/// </summary>
		private void LoadPreExerciseStageListView()
		{
			// The view is rebuilt entirely from PreExerciseStages in list order. Row index
			// therefore matches list index, with columns for name, print-rhythm Yes/No, prompt-BP
			// Yes/No and user prompt.
			StageListView.Items.Clear();
			StageListView.BeginUpdate();

			for (int i = 0; i < m_StressProfile.PreExerciseStages.Count; i++)
			{
				ListViewItem item = new ListViewItem();
				PreExerciseStage s = (PreExerciseStage)m_StressProfile.PreExerciseStages[i];
				item.Text = s.strStageName;
				// Yes/No text comes from GenFunc.LoadString rather than literals, so it follows
				// the loaded string resources.
				item.SubItems.Add(s.PrintRhythm ? GenFunc.LoadString("Yes") : GenFunc.LoadString("No"));
				item.SubItems.Add(s.PromptBP ? GenFunc.LoadString("Yes") : GenFunc.LoadString("No"));
				item.SubItems.Add(s.strUserPrompt);
				this.StageListView.Items.Add(item);
			}
			StageListView.EndUpdate();
		}

		/// <summary>
		/// Callback method for Add Pre-Exercise Stage button
		/// </summary>
		private void AddStageButton_Click(object sender, System.EventArgs e)
		{
			// Every existing stage name is passed to the stage dialog along with the new stage
			// object.
			Stack stageNameList = new Stack();
			for (int i = 0; i < m_StressProfile.PreExerciseStages.Count; i++)
			{
				PreExerciseStage s = (PreExerciseStage)m_StressProfile.PreExerciseStages[i];
				stageNameList.Push(s.strStageName);
			}
			// The dialog fills in the new stage object. It is appended only on OK, so Cancel
			// leaves the profile unchanged.
			PreExerciseStage newStage = new PreExerciseStage();
			PreExerciseStageForm psf = new PreExerciseStageForm(stageNameList, newStage);
			if (psf.ShowDialog(this) == DialogResult.OK)
			{
				m_StressProfile.PreExerciseStages.Add(newStage);
				LoadPreExerciseStageListView();
			}
		}
		
		/// <summary>
		/// Callback method for Edit Pre-Exercise Stage button
		/// </summary>
		private void EditStageButton_Click(object sender, System.EventArgs e)
		{
			// Editing needs a selected row; otherwise an error message keyed by
			// SelectPreExStageName is shown.
			if ( (StageListView.SelectedIndices.Count <= 0))
			{
				GenFunc.ShowErrorMessage("SelectPreExStageName");
				return;
			}
			// The stage is found by its displayed name, not by row index. If several stages share
			// a name, the loop keeps overwriting selectStage, so the last match is edited.
			string selectedStageName = StageListView.SelectedItems[0].Text;
			PreExerciseStage selectStage = null;
			Stack stageNameList = new Stack();
			for (int i = 0; i < m_StressProfile.PreExerciseStages.Count; i++)
			{
				PreExerciseStage s = (PreExerciseStage)m_StressProfile.PreExerciseStages[i];
				// The edited stage's own name is also pushed into the list handed to the dialog.
				stageNameList.Push(s.strStageName);
				if (s.strStageName == selectedStageName)
				{
					selectStage = s;
				}
			}
			// The dialog works on a clone, so Cancel leaves the original untouched.
			PreExerciseStage stageToEdit = (PreExerciseStage)GenFunc.Clone(selectStage);

			PreExerciseStageForm psf = new PreExerciseStageForm(stageNameList, stageToEdit);
			if (psf.ShowDialog(this) == DialogResult.OK)
			{
				// On OK the clone replaces the original at the same position. For example, with
				// stages [A,B,C] and B edited, the index is 1, Remove gives [A,C], and Insert
				// gives [A,B',C].
				int index = m_StressProfile.PreExerciseStages.IndexOf(selectStage);
				m_StressProfile.PreExerciseStages.Remove(selectStage);
				m_StressProfile.PreExerciseStages.Insert(index, stageToEdit);
				LoadPreExerciseStageListView();
			}
		}

		/// <summary>
		/// Callback method for Delete Pre-Exercise Stage button
		/// </summary>
		private void DeleteStageButton_Click(object sender, System.EventArgs e)
		{
			if (StageListView.SelectedItems.Count <= 0)
			{
				GenFunc.ShowErrorMessage("SelectPreExStageName");
				return;
			}
			// Deletion is also by name, and only the first stage with that name is removed.
			string selectedStageName = StageListView.SelectedItems[0].Text;
			for (int i = 0; i < m_StressProfile.PreExerciseStages.Count; i++)
			{
				PreExerciseStage s = (PreExerciseStage)m_StressProfile.PreExerciseStages[i];
				if (s.strStageName == selectedStageName)
				{
					m_StressProfile.PreExerciseStages.Remove(s);
					LoadPreExerciseStageListView();
					// Returning right after Remove stops the loop from continuing over the list it
					// just changed.
					return;
				}
			}
		}

		/// <summary>
		/// Fills the protocol combo with the protocols of one type, sorted, and selects the one
		/// named in the profile.
		/// </summary>
		private void LoadExerciseProtocolComboBox()
		{
			ProtocolType pt = ProtocolType.TreadmillProtocol;
			// The type starts as treadmill and keeps that value for any test type not listed here.
			switch (m_StressProfile.TestType)
			{
				case DORDEREX.Stress.TestType.Ergometer:
					pt = ProtocolType.ErgometerProtocol;
					break;
				case DORDEREX.Stress.TestType.Pharmacological:
					pt = ProtocolType.PharmacologicalProtocol;
					break;
				case DORDEREX.Stress.TestType.Treadmill:
					pt = ProtocolType.TreadmillProtocol;
					// For treadmill tests, the type is taken from the protocol whose name matches
					// the profile's, so a ramp treadmill protocol lists only ramp protocols. For
					// example, if the profile names a RampTreadmillProtocol entry, pt becomes that
					// type.
					foreach (DictionaryEntry de in m_Protocols)
					{
						ProtocolSettings ps = (ProtocolSettings)de.Value;
						if (ps.Name == m_StressProfile.ExercisePhase.strProtocolName)
						{
							pt = ps.ProtocolType;
							break;
						}
					}
					break;
			}
			ArrayList pList = new ArrayList();
			foreach (DictionaryEntry de in m_Protocols)
			{
				ProtocolSettings ps = (ProtocolSettings)de.Value;
				if (ps.ProtocolType == pt)
					pList.Add(de.Value);
			}
			// Items are sorted with ProtocolListItemComparer before being added, which sets the
			// order shown in the combo.
			pList.Sort(new ProtocolListItemComparer());
			ExerciseProtocolCombo.Items.Clear();
			ExerciseProtocolCombo.BeginUpdate();
			
			bool found = false;
			for (int i = 0; i < pList.Count; i++)
			{
				ProtocolSettings ps = (ProtocolSettings)pList[i];
				if (ps.ProtocolType == pt)
					ExerciseProtocolCombo.Items.Add(ps);
				// The selection is made by name match. If nothing matched, found stays false and
				// the first item is selected after EndUpdate.
				if (ps.Name == m_StressProfile.ExercisePhase.strProtocolName)
				{
					ExerciseProtocolCombo.SelectedItem = ps;
					found = true;
				}
			}
			ExerciseProtocolCombo.EndUpdate();
			if (!found)
				ExerciseProtocolCombo.SelectedIndex = 0;
		}

		/// <summary>
		/// Picking the protocol object that is already current returns early, which keeps the
		/// per-stage settings. Any other choice discards all rhythm and BP settings and rebuilds
		/// them with defaults.
		/// </summary>
		private void ExerciseProtocolCombo_SelectionChangeCommitted(object sender, System.EventArgs e)
		{
			ProtocolSettings ps = (ProtocolSettings)ExerciseProtocolCombo.SelectedItem;
			if (ps == m_CurProtocolSettings)
				return;

			m_CurProtocolSettings = ps;
			m_StressProfile.ExercisePhase.strProtocolName = m_CurProtocolSettings.Name;

			// Both lists are cleared and refilled together, so they stay parallel to the stage
			// list, one entry each per stage.
			m_StressProfile.ExercisePhase.RhythmSettings.Clear();
			m_StressProfile.ExercisePhase.BpSettings.Clear();
			ArrayList sl = m_CurProtocolSettings.Stages;

			// For a ramp protocol, sl is the protocol's own Stages list. It is replaced by exactly
			// two treadmill stages: the warm-up duration, then the ramp duration.
			if (m_CurProtocolSettings.ProtocolType == ProtocolType.RampTreadmillProtocol)
			{
				sl.Clear();
				// Casting through object lets this compile whatever the static type relation is;
				// at run time the selected item must actually be a RampSettings.
				RampSettings rs = (RampSettings) (object) m_CurProtocolSettings;
				TreadmillStage tsWarm = new TreadmillStage();
				tsWarm.Duration = rs.WarmUpDuration;
				TreadmillStage ts = new TreadmillStage();
				ts.Duration = rs.Duration;
				sl.Add(tsWarm);
				sl.Add(ts);
			}
			for (int i = 0; i < sl.Count; i++)
			{
				RhythmSettings rsStg;
				BpSettings bsStg;
				// Every stage gets default rhythm and BP settings derived from its duration; see
				// CreateDefaultRsBpSettingsObjs.
				CreateDefaultRsBpSettingsObjs(sl[i], m_CurProtocolSettings.ProtocolType, out rsStg, out bsStg);
				m_StressProfile.ExercisePhase.RhythmSettings.Add(rsStg);
				m_StressProfile.ExercisePhase.BpSettings.Add(bsStg);
			}
			LoadExerciseStageListView();
		}

		/// <summary>
		/// Ramp protocols always show two rows, warm-up then exercise, built from the RampSettings
		/// durations. Unlike the general path, these rows carry no Tag.
		/// </summary>
		private void LoadExerciseStageListViewForRampTreadmill()
		{
			m_CurProtocolSettings = (ProtocolSettings)ExerciseProtocolCombo.SelectedItem;
			RampSettings prs = (RampSettings) (object) m_CurProtocolSettings;
			TreadmillStage tsWarm = new TreadmillStage();
			tsWarm.Duration = prs.WarmUpDuration;
			TreadmillStage tsExer = new TreadmillStage();
			tsExer.Duration = prs.Duration;
                
			// The same-duration flag starts true only when the warm-up is non-zero, then turns
			// false if the two durations differ. For example, warm-up 3:00 and ramp 3:00 leave it
			// true; a 0:00 warm-up makes it false.
			bool ExerWarmDurationSelected = (tsWarm.Duration != new TimeSpan(0, 0, 0));
			bool sameStageDuration = ExerWarmDurationSelected;// initial value
			TimeSpan firstStageDuration = new TimeSpan(0, 0, 0);

			//Load exercise stage list view
			ArrayList list = new ArrayList();
			list.Add(tsWarm);
			list.Add(tsExer);
			ExerciseStageList.Items.Clear();
			ExerciseStageList.BeginUpdate();
			for (int i = 1; i <= 2; i++)
			{
				ListViewItem item = new ListViewItem();
				TreadmillStage ts = (TreadmillStage) list[i-1];
				TimeSpan myDuration = ts.Duration;
				if (i == 1)
					firstStageDuration = myDuration;
				if (sameStageDuration && (firstStageDuration != myDuration))
					sameStageDuration = false;

				item.Text = i.ToString();
				item.SubItems.Add(GenFunc.ToStringStageTimeMMSS(myDuration));
				ExerciseStageList.Items.Add(item);
			}
			ExerciseStageList.EndUpdate();

			// The "make" buttons copy one set of times to every stage, so they are shown only when
			// all stages have the same duration.
			this.ExerciseBPEntryMakeBtn.Visible = sameStageDuration;
			this.ExerciseRhythmStripsMakeBtn.Visible = sameStageDuration;			
			// Selecting the first row gives the page a current stage after every reload.
			if (ExerciseStageList.Items.Count > 0)
				ExerciseStageList.Items[0].Selected = true;
		}

		private void LoadExerciseStageListView()
		{
			m_CurProtocolSettings = (ProtocolSettings)ExerciseProtocolCombo.SelectedItem;
			if (m_CurProtocolSettings.ProtocolType == ProtocolType.RampTreadmillProtocol)
			{
				LoadExerciseStageListViewForRampTreadmill();
				return;
			}
			// The flag starts true only with more than one stage, so single-stage protocols hide
			// the make buttons. For example, durations 3:00, 3:00, 2:00 turn it false at row 3.
			bool sameStageDuration = (m_CurProtocolSettings.Stages.Count > 1);
			TimeSpan firstStageDuration = new TimeSpan(0, 0, 0);

			ExerciseStageList.Items.Clear();
			ExerciseStageList.BeginUpdate();
			for (int i = 1; i <= m_CurProtocolSettings.Stages.Count; i++)
			{
				ListViewItem item = new ListViewItem();
				item.Text = i.ToString();
				TimeSpan myDuration;
				object o = m_CurProtocolSettings.Stages[i-1];
				// Each stage object is cast by protocol type to read its duration. Ramp and
				// unknown types fall through to TreadmillStage.
				switch (m_CurProtocolSettings.ProtocolType)
				{
					case ProtocolType.ErgometerProtocol:
						myDuration = ((ErgometerStage)o).Duration;
						break;
					case ProtocolType.PharmacologicalProtocol:
						myDuration = ((PharmacologicalStage)o).Duration;
						break;
					case ProtocolType.RampTreadmillProtocol:
					case ProtocolType.TreadmillProtocol:
					default:
						myDuration = ((TreadmillStage)o).Duration;
						break;
				}
				if (i == 1)
					firstStageDuration = myDuration;
				if (sameStageDuration && (firstStageDuration != myDuration))
					sameStageDuration = false;

				item.SubItems.Add(GenFunc.ToStringStageTimeMMSS(myDuration));
				// The row keeps the stage object in Tag; the row text is its 1-based number.
				item.Tag = o;
				ExerciseStageList.Items.Add(item);
			}
			ExerciseStageList.EndUpdate();

			this.ExerciseBPEntryMakeBtn.Visible = sameStageDuration;
			this.ExerciseRhythmStripsMakeBtn.Visible = sameStageDuration;
			if (ExerciseStageList.Items.Count > 0)
				ExerciseStageList.Items[0].Selected = true;
		}

		/// <summary>
		/// Pads the rhythm and BP lists with defaults when the protocol has more stages than the
		/// existing settings, and never removes extras. The rhythm list count is used for both
		/// lists. For example, 3 existing settings and 5 stages add defaults for stages at index 3
		/// and 4. Ramp protocols are skipped, since their two entries come from
		/// SelectionChangeCommitted.
		/// </summary>
		private void AssertSameExerciseStageCount()
		{
			if (m_CurProtocolSettings.ProtocolType == ProtocolType.RampTreadmillProtocol)
				return;

			int cntExistSettings = m_StressProfile.ExercisePhase.RhythmSettings.Count;
			int cntNewSettings = m_CurProtocolSettings.Stages.Count;
			for (int i = cntExistSettings; i < cntNewSettings; i++)
			{
				RhythmSettings rsStg;
				BpSettings bsStg;
				CreateDefaultRsBpSettingsObjs(m_CurProtocolSettings.Stages[i],
					m_CurProtocolSettings.ProtocolType, out rsStg, out bsStg);
				m_StressProfile.ExercisePhase.RhythmSettings.Add(rsStg);
				m_StressProfile.ExercisePhase.BpSettings.Add(bsStg);
			}
		}

		/// <summary>
		/// Builds defaults from a stage's duration. The rhythm strip is enabled, its first strip is
		/// at the stage duration, it has no repeat and printing is off. The BP prompt is enabled,
		/// its first prompt is one minute before the duration, and it has no repeat.
		/// </summary>
		private void CreateDefaultRsBpSettingsObjs(object obj, ProtocolType pt,
			out RhythmSettings rs, out BpSettings bs)
		{
			TimeSpan myDuration;

			switch (pt)
			{
				case ProtocolType.ErgometerProtocol:
					ErgometerStage es = (ErgometerStage) obj;
					myDuration = es.Duration;
					break;
				case ProtocolType.PharmacologicalProtocol:
					PharmacologicalStage ps = (PharmacologicalStage) obj;
					myDuration = ps.Duration;
					break;
				case ProtocolType.RampTreadmillProtocol:
				case ProtocolType.TreadmillProtocol:
				default:
					TreadmillStage ts = (TreadmillStage) obj;
					myDuration = ts.Duration;
					break;
			}
			TimeSpan FirstBPPromptTime = new TimeSpan(0, 0, 0);
			// Stages shorter than a minute get a first BP prompt at 0:00 instead of a negative
			// time. For example, 3:00 gives 2:00, and 0:45 gives 0:00.
			if (myDuration >= new TimeSpan(0, 1, 0))
				FirstBPPromptTime = myDuration.Subtract(new TimeSpan(0, 1, 0));
			rs = new RhythmSettings(true, myDuration, new TimeSpan(0, 0, 0),false);
			bs = new BpSettings(true, FirstBPPromptTime, new TimeSpan(0, 0, 0));
		}

		/// <summary>
		/// Can be started from a worker thread. In that case it posts itself to the UI thread with
		/// BeginInvoke and returns, so the ListView is only touched on the thread that owns it.
		/// </summary>
		private void ExerciseStageResetOldSel()
		{
			if (this.InvokeRequired)
			{
				this.BeginInvoke(new MethodInvoker(this.ExerciseStageResetOldSel));
				return;
			}
			// Reselects the stage that was current before the failed change, then clears the reset
			// counter and the invalid flag so the next change is handled normally.
			if (m_CurExerciseStageIndex >= 0)
				ExerciseStageList.Items[m_CurExerciseStageIndex].Selected = true;
			m_iResetCount = 0;
			m_bExercisePageDataInvalid = false; //now it is valid to update it next time
		}

		private void ExerciseStageList_SelectedIndexChanged(object sender, System.EventArgs e)
		{
			// if no item selected or less
			if (ExerciseStageList.SelectedItems.Count <= 0)
			{
				// While a reselect is pending, m_iResetCount is above zero, so the deselection it
				// causes does not save again. Otherwise the controls are saved into the current
				// stage via UpdateDataExercisePage(true), and a failed save marks the page
				// invalid.
				if (m_iResetCount <= 0)
				{					
					if (UpdateDataExercisePage(true) == false)
						m_bExercisePageDataInvalid = true;
				}
			}
			else //one of the item is selected...
			{
				// If the last save succeeded, the newly selected stage is loaded. If it failed,
				// the old selection is restored instead, so the user stays on the stage with the
				// bad input.
				if (m_bExercisePageDataInvalid == false)
					LoadExerciseRsAndBpSettings();
				else
				{
					if (m_iResetCount <= 0)
					{
						m_iResetCount++;
						// The reselect is posted from a worker thread so it happens after this
						// selection-change event finishes. m_iResetCount stops a second reset from
						// being queued while one is pending, and ExerciseStageResetOldSel clears
						// it again.
						Thread t = new Thread(new ThreadStart(this.ExerciseStageResetOldSel));
						t.Priority = ThreadPriority.Lowest;
						t.Start();
					}
				}
			}
		}

		/// <summary>
		/// Loads the selected stage's rhythm and BP settings into the controls and records its
		/// index.
		/// </summary>
		private void LoadExerciseRsAndBpSettings()
		{
			if (ExerciseStageList.SelectedItems.Count <= 0)
				return;
			ProtocolType pt = m_CurProtocolSettings.ProtocolType;
			ListViewItem item = ExerciseStageList.SelectedItems[0] ;
			if (item == null)
			{
				m_CurExerciseStageIndex = -1;
				return;
			}

			
			// The index comes from the row's 1-based number text. For example, row "3" gives index
			// 2 into both settings lists.
			m_CurExerciseStageIndex = int.Parse(item.SubItems[0].Text)-1;

			// Load Rhythm Strip Settings
			RhythmSettings rsr = (RhythmSettings) m_StressProfile.ExercisePhase.RhythmSettings[m_CurExerciseStageIndex];
			ExerciseRhythmStripsEnable.Checked = rsr.Enable;
			// The enable handler is called directly so the dependent controls match the checkbox,
			// even when setting Checked did not change its value and so raised no CheckedChanged.
			ExerciseRhythmStripsEnable_CheckedChanged(this.ExerciseRhythmStripsEnable, new System.EventArgs());
			ExerciseRhythmFirstStripTime.SetTextStageTimeMMSS( rsr.FirstRhythmTime );
			ExerciseRhythmRepIntvlTime.SetTextStageTimeMMSS(rsr.RepeatInterval );
			ExerciseRhythmPrintStrip.Checked = rsr.PrintStrip;

			// Load BP Prompt Settings 
			BpSettings bs = (BpSettings) m_StressProfile.ExercisePhase.BpSettings[m_CurExerciseStageIndex];
			ExerciseBPEntryEnable.Checked = bs.Enable;
			// Same as for the rhythm checkbox: the BP-dependent controls are forced to match the
			// loaded Enable flag.
			ExerciseBPEntryEnable_CheckedChanged(this.ExerciseBPEntryEnable, new System.EventArgs());
			ExerciseBpFirstPromptTime.SetTextStageTimeMMSS(bs.FirstPromptTime);
			ExerciseBpRptIntvlTime.SetTextStageTimeMMSS(bs.RepeatInterval);
			return;
		}

		/// <summary>
		/// Copies the shown rhythm-strip settings to every stage. The first strip time is checked
		/// against the current row's displayed duration.
		/// </summary>
		private void ExerciseRhythmStripsMakeBtn_Click(object sender, System.EventArgs e)
		{
			ListViewItem item = ExerciseStageList.Items[m_CurExerciseStageIndex];
			if (item == null)
				return;

			TimeSpan StageDuration = GenFunc.StageTimeMMSSToTimeSpan(item.SubItems[1].Text);
			TimeSpan FirstStripTime = this.ExerciseRhythmFirstStripTime.ToTimeSpan();
			if (FirstStripTime > StageDuration)
			{
				GenFunc.ShowErrorMessage("FirstStripTimeErr");
				this.ExerciseRhythmFirstStripTime.Focus();
				return;
			}

			TimeSpan RsRepeatInterval = ExerciseRhythmRepIntvlTime.ToTimeSpan();
			// A zero repeat interval means no repeat. Otherwise it must be between 0:30 and 99:59,
			// since TimeSpan(0,99,59) is 99 minutes 59 seconds. For example, 0:20 is rejected and
			// 1:00 is accepted.
			if (RsRepeatInterval != new TimeSpan(0, 0, 0))
			{
				if (RsRepeatInterval < new TimeSpan(0, 0, 30) ||  RsRepeatInterval > new TimeSpan(0, 99, 59))
				{
					GenFunc.ShowErrorMessage("RhythmStripRepIntvlErr");
					this.ExerciseRhythmRepIntvlTime.Focus();
					return;
				}
			}

			// The list is cleared and refilled with one identical entry per protocol stage,
			// including the enable and print checkbox states.
			m_StressProfile.ExercisePhase.RhythmSettings.Clear();
			for (int i = 0; i < m_CurProtocolSettings.Stages.Count; i++)
			{
				RhythmSettings rsr = new RhythmSettings(ExerciseRhythmStripsEnable.Checked, FirstStripTime, RsRepeatInterval, ExerciseRhythmPrintStrip.Checked);
				m_StressProfile.ExercisePhase.RhythmSettings.Add(rsr);
			}
		}

		/// <summary>
		/// Copies the shown BP prompt settings to every stage, using the same checks as the rhythm
		/// version.
		/// </summary>
		private void ExerciseBPEntryMakeBtn_Click(object sender, System.EventArgs e)
		{
			ListViewItem item = ExerciseStageList.Items[m_CurExerciseStageIndex];
			if (item == null)
				return;

			TimeSpan StageDuration = GenFunc.StageTimeMMSSToTimeSpan(item.SubItems[1].Text);
			TimeSpan FirstBPPromptTime = this.ExerciseBpFirstPromptTime.ToTimeSpan();
			if (FirstBPPromptTime > StageDuration)
			{
				GenFunc.ShowErrorMessage("FirstPromptErr");
				this.ExerciseBpFirstPromptTime.Focus();
				return;
			}
			
			TimeSpan BpRepeatInterval = ExerciseBpRptIntvlTime.ToTimeSpan();
			// A zero repeat interval means no repeat. Otherwise it must be between 1:00 and 99:59,
			// so 0:30 is rejected here even though it is allowed for rhythm strips.
			if (BpRepeatInterval != new TimeSpan(0, 0, 0))
			{
				if (BpRepeatInterval < new TimeSpan(0, 1, 0) || 
					BpRepeatInterval > new TimeSpan(0, 99, 59))
				{
					GenFunc.ShowErrorMessage("BpPromptRepIntvlErr");
					this.ExerciseBpRptIntvlTime.Focus();
					return;
				}
			}

			m_StressProfile.ExercisePhase.BpSettings.Clear();
			for (int i = 0; i < m_CurProtocolSettings.Stages.Count; i++)
			{
				BpSettings bps = new BpSettings(ExerciseBPEntryEnable.Checked, FirstBPPromptTime, BpRepeatInterval);
				m_StressProfile.ExercisePhase.BpSettings.Add(bps);
			}
		
		}

		private void ExerciseRhythmStripsEnable_CheckedChanged(object sender, System.EventArgs e)
		{
			// The sender's checked state enables or disables every rhythm-strip control that
			// depends on it.
			CheckBox cb = (CheckBox) sender;
			bool bChecked = cb.Checked;
			( this.ExerciseRhythmFirstStripTimeLabel).Enabled = bChecked;
			this.ExerciseRhythmFirstStripTime.Enabled = bChecked;
			(  this.ExerciseRhythmFirstStripTimeUnit).Enabled = bChecked;
			( this.ExerciseRhythmRptIntvlLabel).Enabled = bChecked;
			this.ExerciseRhythmRepIntvlTime.Enabled = bChecked;
			(  this.ExerciseRhythmRptIntvlUnit).Enabled = bChecked;
			this.ExerciseRhythmPrintStrip.Enabled = bChecked;
		}

		private void ExerciseBPEntryEnable_CheckedChanged(object sender, System.EventArgs e)
		{
			// The sender's checked state enables or disables every BP prompt control that depends
			// on it.
			CheckBox cb = (CheckBox) sender;
			bool bChecked = cb.Checked;
			(  this.ExerciseBpFirstPromptLabel).Enabled = bChecked;
			(  this.ExerciseBpFirstPromptTime).Enabled = bChecked;
			(  this.ExerciseBpFirstPromptUnit).Enabled = bChecked;
			(  this.ExerciseBpRptIntvlLabel).Enabled = bChecked;
			(  this.ExerciseBpRptIntvlTime).Enabled = bChecked;
			(  this.ExerciseBpRptIntvlUnit).Enabled = bChecked;
		}

		private void LeadType_CheckedChanged(object sender, System.EventArgs e)
		{
			// This runs for both radios when the lead type changes. Comparing with
			// m_bUsingStd12Lead makes the reload happen only once per actual change.
			if ((this.StandardRadio.Checked ==  m_bUsingStd12Lead))
				return;

			m_bUsingStd12Lead =  this.StandardRadio.Checked;

			// The lead-group combos are refilled for the new lead set, so previously stored
			// indexes no longer apply and the selections are reset.
			LeadData.LoadLgComboBox(this.RTLeadGroupComboBox, m_bUsingStd12Lead);
			RTLeadGroupComboBox.SelectedItem = "Chest Leads";

			LeadData.LoadLgComboBox(RepSettingRsLeadCombo, m_bUsingStd12Lead);
			GenFunc.LoadRs3LeadGrpComboBox(RepSettingTwelvePlusThreeLeadCombo, m_bUsingStd12Lead);			
			// The chained assignment sets the twelve-plus-three combo to index 0, then sets the
			// rhythm lead combo to the same 0.
			this.RepSettingRsLeadCombo.SelectedIndex = this.RepSettingTwelvePlusThreeLeadCombo.SelectedIndex = 0;

			GenFunc.Toggle_aVR_LeadInComboBox(this.RepSettingTwelvePlusOneLeadCombo, m_bUsingStd12Lead);
		}

		private void RecoveryTimePhase_CheckedChanged(object sender, System.EventArgs e)
		{
			// The recovery duration field is editable only while the timed recovery option is
			// checked.
			this.RecoveryPhaseDuration.Enabled = this.RecoveryTimePhase.Checked;
		}

		/// <summary>
		/// callback for cool down check box
		/// </summary>
		private void RecoveryCoolDownEnable_CheckedChanged(object sender, System.EventArgs e)
		{
			SetCoolDownGroupStatus();
		}

		/// <summary>
		/// Callbak for radio buttons under ST Measurement Point group
		/// </summary>
		private void STRadioBtn_CheckedChanged(object sender, System.EventArgs e)
		{
			// CheckedChanged fires for the button losing the check as well as the one gaining it.
			// Only the newly checked button updates the state.
			RadioButton rb = (RadioButton) sender;
			if (!rb.Checked)
				return;
			bool bEnabled = false ;
			switch (rb.Name)
			{
				case "STRadioUserDefined":
				// Unknown button names are treated as user-defined. That is the only case that
				// enables the interval controls.
				default:
					m_curStMeasPoint = ST_MEAS_POINT.J_UserDefined;
					bEnabled = true;
					break;
				case "STRadioJ60msec":
					m_curStMeasPoint = ST_MEAS_POINT.J_60;
					break;
				case "STRadioJ80msec":
					m_curStMeasPoint = ST_MEAS_POINT.J_80;
					break;
				case "STRadioHRVar":
					m_curStMeasPoint = ST_MEAS_POINT.J_HrVariable;
					break;
			}

			this.STUserDefinedIntvlLabel.Enabled = bEnabled;
			this.STUserDefinedIntvl.Enabled = bEnabled;
			this.STUserDefinedIntvlUnit.Enabled = bEnabled;
		}

		private void HRMETSRadio220_CheckedChanged(object sender, System.EventArgs e)
		{
			RadioButton rb = (RadioButton) sender;
			if (!rb.Checked)
				return;

			// Only the button named HRMETSRadio220 disables the X/Y value controls; any other
			// checked radio in the group enables them.
			bool bEnable= true;
			if (rb.Name == "HRMETSRadio220")
				bEnable = false;
			this.HRMETSXLabel.Enabled = bEnable;
			this.HRMETSXValue.Enabled = bEnable;
			this.HRMETSXRange.Enabled = bEnable;
			this.HRMETSYLabel.Enabled = bEnable;
			this.HRMETSYValue.Enabled = bEnable;
			this.HRMETSYRange.Enabled = bEnable;
		}

		private void RepSettingRestingECGFormatRadio_CheckedChanged(object sender, System.EventArgs e)
		{
			RadioButton rb = (RadioButton) sender;
			// Only the newly checked format radio acts. It records the format for the save branch
			// and enables just the lead combo that the format uses.
			if (!rb.Checked)
				return;

			bool bRhythmLeadGrp3 = false;
			bool bRhythm12Plus1 = false;
			switch (rb.Name)
			{
				case "RepSettingSixByTwoRadio":
					m_curRepSettingRestECGFormat = RESTING_ECG_FORMAT.SIX_BY_TWO;
					break;

				case "RepSettingTwelvePlusThreeRadio":
					m_curRepSettingRestECGFormat = RESTING_ECG_FORMAT.TWELVE_PLUS_THREE_RHYTHM;
					bRhythmLeadGrp3 = true;
					break;

				case "RepSettingTwelveRadio":
					m_curRepSettingRestECGFormat = RESTING_ECG_FORMAT.TWELVE_LEAD_SIMULTANEOUS;
					break;

				case "RepSettingTwelvePlusOneRadio":
				// Unknown names fall back to twelve-plus-one, which enables only the
				// twelve-plus-one lead combo.
				default:
					m_curRepSettingRestECGFormat = RESTING_ECG_FORMAT.TWELVE_PLUS_ONE_RHYTHM;
					bRhythm12Plus1 = true;
					break;
			}
			this.RepSetting12Plus1RhythmLead.Enabled = bRhythm12Plus1;
			this.RepSettingTwelvePlusOneLeadCombo.Enabled = bRhythm12Plus1;
			this.RepSetting12Plus3RhythmLead.Enabled = bRhythmLeadGrp3;
			this.RepSettingTwelvePlusThreeLeadCombo.Enabled = bRhythmLeadGrp3;
		}

		private void RepSettingFullDisclosureRadio_CheckedChanged(object sender, System.EventArgs e)
		{
			RadioButton rb = (RadioButton) sender;
			if (! rb.Checked)
				return;
		}

		private void RepPrintingAverageBeats_CheckedChanged(object sender, System.EventArgs e)
		{
			// The summary and detailed average-beat choices are usable only while average-beat
			// printing is checked.
			CheckBox cb = (CheckBox) sender;
			bool bChecked = cb.Checked;
			this.RepPrintingSumaryAvgRadio.Enabled = bChecked;
			this.RepPrintingDetailedAvgRadio.Enabled = bChecked;
		}

		private void RepPrintingRhythmStrips_CheckedChanged(object sender, System.EventArgs e)
		{
			// The summary and detailed rhythm choices are usable only while rhythm-strip printing
			// is checked.
			CheckBox cb = (CheckBox) sender;
			bool bChecked = cb.Checked;
			this.RepPrintingSummaryRhythmRadio.Enabled = bChecked;
			this.RepPrintingDetailedRhythmRadio.Enabled = bChecked;
		}

		private void Help_Click(object sender, System.EventArgs e)
		{
			string HelpMessage;
			// The help topic is picked by the selected tab. Any tab not matched here, including a
			// misc page, gets MiscSettings.
			if (this.tabControl1.SelectedTab == GeneralPage)
			{
				HelpMessage = StressHelp.GeneralSettings;
			}
			else if (this.tabControl1.SelectedTab == PreExercisePage)
			{
				HelpMessage = StressHelp.PreExerciseSettings;
			}
			else if (this.tabControl1.SelectedTab == ExercisePage)
			{
				HelpMessage = StressHelp.ExerciseSettings;
			}
			else if (this.tabControl1.SelectedTab == RecoveryPage)
			{
				HelpMessage = StressHelp.RecoverySettings;
			}
			else if (this.tabControl1.SelectedTab == STPage)
			{
				HelpMessage = StressHelp.STSettings;
			}
			else if (this.tabControl1.SelectedTab == HrMetsPage)
			{
				HelpMessage = StressHelp.HRMETSSettings;
			}
			else if (this.tabControl1.SelectedTab == ReportSettingsPage)
			{
				HelpMessage = StressHelp.ReportPageSettings;
			}
			else if (this.tabControl1.SelectedTab == ReportsPrintingPage)
			{
				HelpMessage = StressHelp.ReportPrintingSettings;
			}
			else
			{
				HelpMessage = StressHelp.MiscSettings;
			}
			Help.ShowHelp(this, StressHelp.HelpFileEZ, HelpMessage);
		}

		/// <summary>
		/// Callback for Keyboard F1 press
		/// </summary>
		private void ProfilesForm_HelpRequested(object sender, HelpEventArgs hlpevent)
		{
			// F1 reuses the Help button logic. Setting Handled stops the request from being passed
			// on for further help handling.
			this.Help_Click(sender, hlpevent);
			hlpevent.Handled = true;
		}

		/// <summary>
		/// Callback for ST leads exclusion button
		/// </summary>
		private void STSelectLeads_Click(object sender, System.EventArgs e)
		{
			// The leads-to-exclude field is passed by ref. The second argument is true when the
			// profile is not the default one.
			SelectStLeadsForm sf = new SelectStLeadsForm(ref m_StressProfile.StSettings.LeadsToExclude, !m_StressProfile.IsDefault);
			
			DialogResult result = sf.ShowDialog();
			if (result == DialogResult.OK)
			{
				// Settings are written back through GetSettings only when the dialog returns OK
				// and reports a change.
				if (sf.SettingsChanged)
				{
					sf.GetSettings(m_StressProfile.StSettings.LeadsToExclude);
				}
			}
		}
	}
}
