/*
 * Dialog for entering a stress-test patient's risk-factor data before the test, and the
 * termination reasons, Borg effort level and chest pain at its end, in one of three modes. The
 * constructor copies the stress object's PatientData into the controls. The Load handler then
 * removes the tab the mode does not use and fills the termination lists from the config and, when
 * reviewing, from the existing report. Control change events set TestDataChanged, and Load clears
 * it again so that filling the form does not count as an edit. Next writes the controls back
 * through GetFormData into PatientData, the config's current profile and the report summary, then
 * closes with OK.
 */
using System.Windows.Forms;
using System;
using System.Drawing;
using DORDEREX;
using System.IO;
using System.Runtime.Serialization.Formatters.Binary;

namespace DORDEREX.Stress
{
	/// <summary>
	/// Modal wizard-style page; the caller reads DialogResult plus the TestDataChanged and
	/// ReportChanged flags after it closes.
	/// </summary>
	internal class StressDataForm : System.Windows.Forms.Form
	{
		private System.Windows.Forms.GroupBox PhysicalActivityGroup;
		private System.Windows.Forms.RadioButton RadioVerySendentary;
		private System.Windows.Forms.RadioButton RadioSendentary;
		private System.Windows.Forms.RadioButton RadioActive;
		private System.Windows.Forms.RadioButton RadioVeryActive;
		private System.Windows.Forms.RadioButton RadioEstrogenPositive;
		private System.Windows.Forms.RadioButton RadioEstrogenNegative;
		private System.Windows.Forms.CheckBox CheckHypertension;
		private System.Windows.Forms.CheckBox CheckHighCholesterol;
		private System.Windows.Forms.CheckBox CheckObesity;
		private System.Windows.Forms.GroupBox ECGStatusGroup;
		private System.Windows.Forms.RadioButton RadioEcgNormal;
		private System.Windows.Forms.RadioButton RadioEcgAbnormal;
		private System.Windows.Forms.Button ViewRecentEcg;
		private System.Windows.Forms.Button Back;
		private System.Windows.Forms.Button Next;
		private System.Windows.Forms.ComboBox ProfileCombo;
		private System.Windows.Forms.Button Settings;
		private System.ComponentModel.Container components;

		
		private System.Windows.Forms.GroupBox EstrogenStatusGroup;
		private System.Windows.Forms.Label NameLabel;
		private System.Windows.Forms.Label PatName;
		private System.Windows.Forms.Label PatientIdLabel;
		private System.Windows.Forms.Label PatId;
		private System.Windows.Forms.TabControl TabCtrl;
		private System.Windows.Forms.TabPage PatientDataTab;
		private System.Windows.Forms.TabPage ReasonsTab;
		private System.Windows.Forms.GroupBox ReasonsGroup;
		private System.Windows.Forms.CheckedListBox ReasonsCheckList;
		private System.Windows.Forms.GroupBox BorgGroup;
		private System.Windows.Forms.GroupBox ChestPainGroup;
		private System.Windows.Forms.RadioButton TestLimitedRadio;
		private System.Windows.Forms.RadioButton AnginaOccurredRadio;
		private System.Windows.Forms.RadioButton NoAnginaRadio;
		private System.Windows.Forms.Button ReasonsHelp;
		private System.Windows.Forms.CheckedListBox BorgCheckList;
		private System.Windows.Forms.Label ExeriseProfileLabel;
		/// <summary>
		/// Source of patient data, permissions, help events and the shared StressConfig;
		/// GetFormData writes its results back into this object.
		/// </summary>
		private IQmarkStress m_IQmarkStressObj;
		private StressConfig m_StressConfig;
		/// <summary>
		/// Chooses which tab is kept in the Load handler and whether Next asks for activity data or
		/// handles the "other reason" box.
		/// </summary>
		private TestDataMode m_TestDataMode;
		private System.Windows.Forms.GroupBox AnginaHistoryGroup;
		private System.Windows.Forms.RadioButton DefiniteTypicalRadio;
		private System.Windows.Forms.RadioButton ProbableAtypicalRadio;
		private System.Windows.Forms.RadioButton NonCardiacRadio;
		private System.Windows.Forms.RadioButton NoneRadio;
		private System.Windows.Forms.CheckBox CheckDiabetes;
		/// <summary>
		/// May be null; every read or write of the report summary is guarded by a null check.
		/// </summary>
		private StressReport m_StressReport;
		private bool m_bTestDataChanged = false;
		private System.Windows.Forms.GroupBox RiskFactorsGroup;
		private System.Windows.Forms.Button PatientDataHelp;
		private bool m_bReportChanged = false;
		private Scaling m_Scaling;
		private System.Windows.Forms.TextBox ReasonEntryBox;
		private System.Windows.Forms.Label OtherReasonLabel;
		private System.Drawing.Font 	m_LabelFont;

		/// <summary>
		/// Order matters: controls must exist before the font, patient values and permissions are
		/// applied to them.
		/// </summary>
		public StressDataForm(IQmarkStress IQmarkStressObj, StressConfig Config, TestDataMode Tdm,
			StressReport Rep)
		{
			InitializeComponent();
			m_Scaling = new Scaling();
			// Font size is divided by the DPI ratio because AutoScaleMode is None, e.g. at 120 DPI
			// it becomes 8.25 * 96 / 120 = 6.6 pt, which renders at 11 px, the same height 8.25 pt
			// gives at 96 DPI.
			m_LabelFont = new System.Drawing.Font("Microsoft San Serif", 8.25f * (96f/m_Scaling.Dpi));
			this.Font = m_LabelFont;
			m_IQmarkStressObj = IQmarkStressObj;
			m_StressConfig = Config;
			m_TestDataMode = Tdm;
			m_StressReport = Rep;
			if (!m_IQmarkStressObj.PreviousEcgAvailable)
			{
				ViewRecentEcg.Visible = false;
			}
			// Filling the combo here lets GetFormData read a StressProfile from its selected item
			// later.
			m_IQmarkStressObj.LoadProfileComboBox(ProfileCombo);
            // Checking radios and boxes here raises the change handlers; the Load handler resets
            // the change flags afterwards.
            InitFromPatientData();

			if (m_TestDataMode == TestDataMode.ReviewAndEditMode)
			{
				// In review mode, edits are allowed only to users with edit rights on an unsigned
				// record.
				ApplyUserPermission();
				if (!m_IQmarkStressObj.EnableReviewRiskFactors)
				{
					// Removing the page by reference still leaves the reasons page; Load does not
					// remove any tab in this mode.
					TabCtrl.Controls.Remove(PatientDataTab);
				}
			}

		}

		/// <summary>
		/// Copies PatientData into the controls; a status with no matching radio (such as Unknown)
		/// leaves every radio in that group unchecked.
		/// </summary>
		private void InitFromPatientData()
		{
			PatientData PatData = m_IQmarkStressObj.PatientData;
			string ForString = GenFunc.LoadString("forString");
			// Appends the localized joining word and the patient name to the existing caption,
			// e.g. "Test Data" becomes "Test Data <word> <name>".
			this.Text = this.Text + " " + ForString + " " + PatData.PatientName;
			PatName.Text = PatData.PatientName;
			PatId.Text = PatData.PatientID;

			switch(PatData.PhysicalActivity)
			{
				case PhysicalActivity.VerySendentary:
					RadioVerySendentary.Checked = true;
					break;
				case PhysicalActivity.Sendentary:
					RadioSendentary.Checked = true;
					break;
				case PhysicalActivity.ModeratelyActive:
					RadioActive.Checked = true;
					break;
				case PhysicalActivity.VeryActive:
					RadioVeryActive.Checked = true;
					break;
			}
			if (m_IQmarkStressObj.PatientData.Sex == Gender.Male)
			{
				// Hidden estrogen radios stay unchecked, so GetFormData records Unknown estrogen
				// status for male patients.
				EstrogenStatusGroup.Visible = false;
			}
			else
			{
				if (PatData.EstrogenStatus == EstrogenStatus.Negative)
				{
					RadioEstrogenNegative.Checked = true;
				}
				else if (PatData.EstrogenStatus == EstrogenStatus.Positive)
				{
					RadioEstrogenPositive.Checked = true;
				}
			}

			SetRiskCheckBox(PatData.DiabetesStatus, CheckDiabetes);

			if (PatData.AnginaHistoryStatus == AnginaHistory.DefiniteOrTypical)
			{
				DefiniteTypicalRadio.Checked = true;
			}
			else if (PatData.AnginaHistoryStatus == AnginaHistory.ProbableOrAtypical)
			{
				ProbableAtypicalRadio.Checked = true;
			}
			else if (PatData.AnginaHistoryStatus == AnginaHistory.NonCardiacPain)
			{
				NonCardiacRadio.Checked = true;
			}
			else if (PatData.AnginaHistoryStatus == AnginaHistory.None)
			{
				NoneRadio.Checked = true;
			}
			
			SetRiskCheckBox(PatData.Hypertension, CheckHypertension);
			SetRiskCheckBox(PatData.HighCholesterol, CheckHighCholesterol);
			SetRiskCheckBox(PatData.Obesity, CheckObesity);
			if (PatData.EcgStatus == RestingEcgStatus.Normal)
			{
				RadioEcgNormal.Checked = true;
			}
			else if (PatData.EcgStatus == RestingEcgStatus.Abnormal)
			{
				RadioEcgAbnormal.Checked = true;
			}
		}

		/// <summary>
		/// Only Yes checks the box; any other status clears it, so after GetFormData that factor is
		/// saved as No.
		/// </summary>
		private void SetRiskCheckBox(RiskFactorStatus Rs, CheckBox Cb)
		{
			if (Rs == RiskFactorStatus.Yes)
			{
				Cb.Checked = true;
			}
			else
			{
				Cb.Checked = false;
			}
		}

		/// <summary>
		/// Writes every control back into PatientData, the config's current profile name and, if a
		/// report exists, the test summary; each radio group falls back to Unknown when none is
		/// checked.
		/// </summary>
		private void GetFormData()
		{
			PatientData PatData = m_IQmarkStressObj.PatientData;
			if (RadioVerySendentary.Checked)
			{
				PatData.PhysicalActivity = PhysicalActivity.VerySendentary;
			}
			else if (RadioSendentary.Checked)
			{
				PatData.PhysicalActivity = PhysicalActivity.Sendentary;
			}
			else if (RadioActive.Checked)
			{
				PatData.PhysicalActivity = PhysicalActivity.ModeratelyActive;
			}
			else if (RadioVeryActive.Checked)
			{
				PatData.PhysicalActivity = PhysicalActivity.VeryActive;
			}
			else
			{
				PatData.PhysicalActivity = PhysicalActivity.Unknown;
			}
		
			if (CheckDiabetes.Checked)
			{
				PatData.DiabetesStatus = RiskFactorStatus.Yes;
			}
			else
			{
				PatData.DiabetesStatus = RiskFactorStatus.No;
			}
			if (RadioEstrogenPositive.Checked)
			{
				PatData.EstrogenStatus = EstrogenStatus.Positive;
			}
			else if (RadioEstrogenNegative.Checked)
			{
				PatData.EstrogenStatus = EstrogenStatus.Negative;
			}
			else
			{
				PatData.EstrogenStatus = EstrogenStatus.Unknown;
			}
			if (CheckHypertension.Checked)
			{
				PatData.Hypertension = RiskFactorStatus.Yes;
			}
			else
			{
				PatData.Hypertension = RiskFactorStatus.No;
			}
			if (CheckHighCholesterol.Checked)
			{
				PatData.HighCholesterol = RiskFactorStatus.Yes;
			}
			else
			{
				PatData.HighCholesterol = RiskFactorStatus.No;
			}
			if (CheckObesity.Checked)
			{
				PatData.Obesity = RiskFactorStatus.Yes;
			}
			else
			{
				PatData.Obesity = RiskFactorStatus.No;
			}
			if (DefiniteTypicalRadio.Checked)
			{
				PatData.AnginaHistoryStatus = AnginaHistory.DefiniteOrTypical;
			}
			else if (ProbableAtypicalRadio.Checked)
			{
				PatData.AnginaHistoryStatus = AnginaHistory.ProbableOrAtypical;
			}
			else if (NonCardiacRadio.Checked)
			{
				PatData.AnginaHistoryStatus = AnginaHistory.NonCardiacPain;
			}
			else if (NoneRadio.Checked)
			{
				PatData.AnginaHistoryStatus = AnginaHistory.None;
			}
			else
			{
				PatData.AnginaHistoryStatus = AnginaHistory.Unknown;
			}
			if (RadioEcgNormal.Checked)
			{
				PatData.EcgStatus = RestingEcgStatus.Normal;
			}
			else if (RadioEcgAbnormal.Checked)
			{
				PatData.EcgStatus = RestingEcgStatus.Abnormal;
			}
			else
			{
				PatData.EcgStatus = RestingEcgStatus.Unknown;
			}
			// Requires a selected item; the cast relies on the combo holding StressProfile objects
			// as loaded by LoadProfileComboBox.
			StressProfile SelProfile = (StressProfile)ProfileCombo.SelectedItem;
			m_IQmarkStressObj.StressConfig.CurrentProfile = SelProfile.strProfileName;
			if (m_StressReport != null)
			{
				// The reasons list is rebuilt from scratch, so unchecking an item removes that
				// reason from the report.
				m_StressReport.TestSummary.Reasons.Clear();
				for (int i=0; i<ReasonsCheckList.Items.Count; i++)
				{
					if (ReasonsCheckList.GetItemChecked(i))
					{
						m_StressReport.TestSummary.Reasons.Add(ReasonsCheckList.Items[i].ToString());
					}
				}
				// -1 marks no level chosen; several boxes can be checked, and the loop keeps the
				// last one, e.g. items 3 and 7 checked gives 7.
				m_StressReport.TestSummary.BorgScale = -1;
				for (int i=0; i<BorgCheckList.Items.Count; i++)
				{
					if (BorgCheckList.GetItemChecked(i))
					{
						m_StressReport.TestSummary.BorgScale = Convert.ToInt16(i);
					}
				}
				if (NoAnginaRadio.Checked)
				{
					m_StressReport.TestSummary.ChestPain = ChestPainLevel.NoAngina;
				}
				else if (AnginaOccurredRadio.Checked)
				{
					m_StressReport.TestSummary.ChestPain = ChestPainLevel.AnginaOccurred;
				}
				else if (TestLimitedRadio.Checked)
				{
					m_StressReport.TestSummary.ChestPain = ChestPainLevel.AnginaLimitedTest;
				}
				else
				{
					m_StressReport.TestSummary.ChestPain = ChestPainLevel.Unknown;
				}
			}
			
		}
		protected override void Dispose( bool disposing )
		{
			if( disposing )
			{
				if (components != null) 
				{
					components.Dispose();
				}
			}
			base.Dispose( disposing );
		}

		



		/// <summary>
		/// Builds the controls. The tab control holds the patient page at index 0 and the reasons
		/// page at index 1, which the Load handler depends on. Every option control is wired to
		/// PatientData_CheckedChanged. The reasons list is sorted, so added items may land at any
		/// index.
		/// </summary>
		private void InitializeComponent()
		{
			this.NameLabel = new System.Windows.Forms.Label();
			this.PatName = new System.Windows.Forms.Label();
			this.PatientIdLabel = new System.Windows.Forms.Label();
			this.PatId = new System.Windows.Forms.Label();
			this.PhysicalActivityGroup = new System.Windows.Forms.GroupBox();
			this.RadioVeryActive = new System.Windows.Forms.RadioButton();
			this.RadioActive = new System.Windows.Forms.RadioButton();
			this.RadioSendentary = new System.Windows.Forms.RadioButton();
			this.RadioVerySendentary = new System.Windows.Forms.RadioButton();
			this.EstrogenStatusGroup = new System.Windows.Forms.GroupBox();
			this.RadioEstrogenNegative = new System.Windows.Forms.RadioButton();
			this.RadioEstrogenPositive = new System.Windows.Forms.RadioButton();
			this.RiskFactorsGroup = new System.Windows.Forms.GroupBox();
			this.CheckDiabetes = new System.Windows.Forms.CheckBox();
			this.CheckObesity = new System.Windows.Forms.CheckBox();
			this.CheckHighCholesterol = new System.Windows.Forms.CheckBox();
			this.CheckHypertension = new System.Windows.Forms.CheckBox();
			this.ECGStatusGroup = new System.Windows.Forms.GroupBox();
			this.ViewRecentEcg = new System.Windows.Forms.Button();
			this.RadioEcgAbnormal = new System.Windows.Forms.RadioButton();
			this.RadioEcgNormal = new System.Windows.Forms.RadioButton();
			this.Back = new System.Windows.Forms.Button();
			this.Next = new System.Windows.Forms.Button();
			this.PatientDataHelp = new System.Windows.Forms.Button();
			this.ExeriseProfileLabel = new System.Windows.Forms.Label();
			this.ProfileCombo = new System.Windows.Forms.ComboBox();
			this.Settings = new System.Windows.Forms.Button();
			this.TabCtrl = new System.Windows.Forms.TabControl();
			this.PatientDataTab = new System.Windows.Forms.TabPage();
			this.AnginaHistoryGroup = new System.Windows.Forms.GroupBox();
			this.NoneRadio = new System.Windows.Forms.RadioButton();
			this.NonCardiacRadio = new System.Windows.Forms.RadioButton();
			this.ProbableAtypicalRadio = new System.Windows.Forms.RadioButton();
			this.DefiniteTypicalRadio = new System.Windows.Forms.RadioButton();
			this.ReasonsTab = new System.Windows.Forms.TabPage();
			this.ReasonEntryBox = new System.Windows.Forms.TextBox();
			this.OtherReasonLabel = new System.Windows.Forms.Label();
			this.ReasonsGroup = new System.Windows.Forms.GroupBox();
			this.ReasonsCheckList = new System.Windows.Forms.CheckedListBox();
			this.BorgGroup = new System.Windows.Forms.GroupBox();
			this.BorgCheckList = new System.Windows.Forms.CheckedListBox();
			this.ChestPainGroup = new System.Windows.Forms.GroupBox();
			this.TestLimitedRadio = new System.Windows.Forms.RadioButton();
			this.AnginaOccurredRadio = new System.Windows.Forms.RadioButton();
			this.NoAnginaRadio = new System.Windows.Forms.RadioButton();
			this.ReasonsHelp = new System.Windows.Forms.Button();
			this.PhysicalActivityGroup.SuspendLayout();
			this.EstrogenStatusGroup.SuspendLayout();
			this.RiskFactorsGroup.SuspendLayout();
			this.ECGStatusGroup.SuspendLayout();
			this.TabCtrl.SuspendLayout();
			this.PatientDataTab.SuspendLayout();
			this.AnginaHistoryGroup.SuspendLayout();
			this.ReasonsTab.SuspendLayout();
			this.ReasonsGroup.SuspendLayout();
			this.BorgGroup.SuspendLayout();
			this.ChestPainGroup.SuspendLayout();
			this.SuspendLayout();
			// 
			// NameLabel
			// 
			this.NameLabel.Location = new System.Drawing.Point(8, 8);
			this.NameLabel.Name = "NameLabel";
			this.NameLabel.Size = new System.Drawing.Size(40, 16);
			this.NameLabel.TabIndex = 0;
			this.NameLabel.Text = "Name:";
			// 
			// PatName
			// 
			this.PatName.Location = new System.Drawing.Point(48, 8);
			this.PatName.Name = "PatName";
			this.PatName.Size = new System.Drawing.Size(152, 16);
			this.PatName.TabIndex = 1;
			// 
			// PatientIdLabel
			// 
			this.PatientIdLabel.Location = new System.Drawing.Point(228, 8);
			this.PatientIdLabel.Name = "PatientIdLabel";
			this.PatientIdLabel.Size = new System.Drawing.Size(64, 16);
			this.PatientIdLabel.TabIndex = 2;
			this.PatientIdLabel.Text = "Patient ID:";
			// 
			// PatId
			// 
			this.PatId.Location = new System.Drawing.Point(296, 8);
			this.PatId.Name = "PatId";
			this.PatId.Size = new System.Drawing.Size(132, 16);
			this.PatId.TabIndex = 3;
			// 
			// PhysicalActivityGroup
			// 
			this.PhysicalActivityGroup.Controls.Add(this.RadioVeryActive);
			this.PhysicalActivityGroup.Controls.Add(this.RadioActive);
			this.PhysicalActivityGroup.Controls.Add(this.RadioSendentary);
			this.PhysicalActivityGroup.Controls.Add(this.RadioVerySendentary);
			this.PhysicalActivityGroup.Location = new System.Drawing.Point(64, 180);
			this.PhysicalActivityGroup.Name = "PhysicalActivityGroup";
			this.PhysicalActivityGroup.Size = new System.Drawing.Size(144, 132);
			this.PhysicalActivityGroup.TabIndex = 6;
			this.PhysicalActivityGroup.TabStop = false;
			this.PhysicalActivityGroup.Text = "Physical Activity";
			// 
			// RadioVeryActive
			// 
			this.RadioVeryActive.Location = new System.Drawing.Point(12, 20);
			this.RadioVeryActive.Name = "RadioVeryActive";
			this.RadioVeryActive.Size = new System.Drawing.Size(104, 20);
			this.RadioVeryActive.TabIndex = 0;
			this.RadioVeryActive.Text = "Very Active";
			this.RadioVeryActive.CheckedChanged += new System.EventHandler(this.PatientData_CheckedChanged);
			// 
			// RadioActive
			// 
			this.RadioActive.Location = new System.Drawing.Point(12, 44);
			this.RadioActive.Name = "RadioActive";
			this.RadioActive.Size = new System.Drawing.Size(104, 20);
			this.RadioActive.TabIndex = 1;
			this.RadioActive.Text = "Active";
			this.RadioActive.CheckedChanged += new System.EventHandler(this.PatientData_CheckedChanged);
			// 
			// RadioSendentary
			// 
			this.RadioSendentary.Location = new System.Drawing.Point(12, 68);
			this.RadioSendentary.Name = "RadioSendentary";
			this.RadioSendentary.Size = new System.Drawing.Size(104, 20);
			this.RadioSendentary.TabIndex = 2;
			this.RadioSendentary.Text = "Sedentary";
			this.RadioSendentary.CheckedChanged += new System.EventHandler(this.PatientData_CheckedChanged);
			// 
			// RadioVerySendentary
			// 
			this.RadioVerySendentary.Location = new System.Drawing.Point(12, 92);
			this.RadioVerySendentary.Name = "RadioVerySendentary";
			this.RadioVerySendentary.Size = new System.Drawing.Size(112, 20);
			this.RadioVerySendentary.TabIndex = 3;
			this.RadioVerySendentary.Text = "Very Sedentary";
			this.RadioVerySendentary.CheckedChanged += new System.EventHandler(this.PatientData_CheckedChanged);
			// 
			// EstrogenStatusGroup
			// 
			this.EstrogenStatusGroup.Controls.Add(this.RadioEstrogenNegative);
			this.EstrogenStatusGroup.Controls.Add(this.RadioEstrogenPositive);
			this.EstrogenStatusGroup.Location = new System.Drawing.Point(236, 180);
			this.EstrogenStatusGroup.Name = "EstrogenStatusGroup";
			this.EstrogenStatusGroup.Size = new System.Drawing.Size(144, 132);
			this.EstrogenStatusGroup.TabIndex = 7;
			this.EstrogenStatusGroup.TabStop = false;
			this.EstrogenStatusGroup.Text = "Estrogen Status";
			// 
			// RadioEstrogenNegative
			// 
			this.RadioEstrogenNegative.Location = new System.Drawing.Point(16, 80);
			this.RadioEstrogenNegative.Name = "RadioEstrogenNegative";
			this.RadioEstrogenNegative.Size = new System.Drawing.Size(88, 16);
			this.RadioEstrogenNegative.TabIndex = 1;
			this.RadioEstrogenNegative.Text = "Negative";
			this.RadioEstrogenNegative.CheckedChanged += new System.EventHandler(this.PatientData_CheckedChanged);
			// 
			// RadioEstrogenPositive
			// 
			this.RadioEstrogenPositive.Location = new System.Drawing.Point(16, 44);
			this.RadioEstrogenPositive.Name = "RadioEstrogenPositive";
			this.RadioEstrogenPositive.Size = new System.Drawing.Size(88, 16);
			this.RadioEstrogenPositive.TabIndex = 0;
			this.RadioEstrogenPositive.Text = "Positive";
			this.RadioEstrogenPositive.CheckedChanged += new System.EventHandler(this.PatientData_CheckedChanged);
			// 
			// RiskFactorsGroup
			// 
			this.RiskFactorsGroup.Controls.Add(this.CheckDiabetes);
			this.RiskFactorsGroup.Controls.Add(this.CheckObesity);
			this.RiskFactorsGroup.Controls.Add(this.CheckHighCholesterol);
			this.RiskFactorsGroup.Controls.Add(this.CheckHypertension);
			this.RiskFactorsGroup.Location = new System.Drawing.Point(232, 40);
			this.RiskFactorsGroup.Name = "RiskFactorsGroup";
			this.RiskFactorsGroup.Size = new System.Drawing.Size(144, 132);
			this.RiskFactorsGroup.TabIndex = 5;
			this.RiskFactorsGroup.TabStop = false;
			this.RiskFactorsGroup.Text = "Risk Factors";
			// 
			// CheckDiabetes
			// 
			this.CheckDiabetes.Location = new System.Drawing.Point(12, 96);
			this.CheckDiabetes.Name = "CheckDiabetes";
			this.CheckDiabetes.Size = new System.Drawing.Size(104, 20);
			this.CheckDiabetes.TabIndex = 3;
			this.CheckDiabetes.Text = "Diabetes";
			this.CheckDiabetes.CheckedChanged += new System.EventHandler(this.PatientData_CheckedChanged);
			// 
			// CheckObesity
			// 
			this.CheckObesity.Location = new System.Drawing.Point(12, 72);
			this.CheckObesity.Name = "CheckObesity";
			this.CheckObesity.Size = new System.Drawing.Size(104, 16);
			this.CheckObesity.TabIndex = 2;
			this.CheckObesity.Text = "Obesity";
			this.CheckObesity.CheckedChanged += new System.EventHandler(this.PatientData_CheckedChanged);
			// 
			// CheckHighCholesterol
			// 
			this.CheckHighCholesterol.Location = new System.Drawing.Point(12, 48);
			this.CheckHighCholesterol.Name = "CheckHighCholesterol";
			this.CheckHighCholesterol.Size = new System.Drawing.Size(120, 16);
			this.CheckHighCholesterol.TabIndex = 1;
			this.CheckHighCholesterol.Text = "High Cholesterol";
			this.CheckHighCholesterol.CheckedChanged += new System.EventHandler(this.PatientData_CheckedChanged);
			// 
			// CheckHypertension
			// 
			this.CheckHypertension.Location = new System.Drawing.Point(12, 24);
			this.CheckHypertension.Name = "CheckHypertension";
			this.CheckHypertension.Size = new System.Drawing.Size(104, 16);
			this.CheckHypertension.TabIndex = 0;
			this.CheckHypertension.Text = "Hypertension";
			this.CheckHypertension.CheckedChanged += new System.EventHandler(this.PatientData_CheckedChanged);
			// 
			// ECGStatusGroup
			// 
			this.ECGStatusGroup.Controls.Add(this.ViewRecentEcg);
			this.ECGStatusGroup.Controls.Add(this.RadioEcgAbnormal);
			this.ECGStatusGroup.Controls.Add(this.RadioEcgNormal);
			this.ECGStatusGroup.Location = new System.Drawing.Point(64, 324);
			this.ECGStatusGroup.Name = "ECGStatusGroup";
			this.ECGStatusGroup.Size = new System.Drawing.Size(316, 76);
			this.ECGStatusGroup.TabIndex = 8;
			this.ECGStatusGroup.TabStop = false;
			this.ECGStatusGroup.Text = "Resting ECG Status";
			// 
			// ViewRecentEcg
			// 
			this.ViewRecentEcg.Location = new System.Drawing.Point(192, 24);
			this.ViewRecentEcg.Name = "ViewRecentEcg";
			this.ViewRecentEcg.Size = new System.Drawing.Size(112, 40);
			this.ViewRecentEcg.TabIndex = 2;
			this.ViewRecentEcg.Text = "View Most Recent ECG";
			this.ViewRecentEcg.Click += new System.EventHandler(this.ViewRecentEcg_Click);
			// 
			// RadioEcgAbnormal
			// 
			this.RadioEcgAbnormal.Location = new System.Drawing.Point(16, 48);
			this.RadioEcgAbnormal.Name = "RadioEcgAbnormal";
			this.RadioEcgAbnormal.Size = new System.Drawing.Size(168, 16);
			this.RadioEcgAbnormal.TabIndex = 1;
			this.RadioEcgAbnormal.Text = "QRS or ST-T Abnormalities";
			this.RadioEcgAbnormal.CheckedChanged += new System.EventHandler(this.PatientData_CheckedChanged);
			// 
			// RadioEcgNormal
			// 
			this.RadioEcgNormal.Location = new System.Drawing.Point(16, 24);
			this.RadioEcgNormal.Name = "RadioEcgNormal";
			this.RadioEcgNormal.Size = new System.Drawing.Size(104, 16);
			this.RadioEcgNormal.TabIndex = 0;
			this.RadioEcgNormal.Text = "Normal";
			this.RadioEcgNormal.CheckedChanged += new System.EventHandler(this.PatientData_CheckedChanged);
			// 
			// Back
			// 
			this.Back.DialogResult = System.Windows.Forms.DialogResult.Cancel;
			this.Back.Location = new System.Drawing.Point(152, 500);
			this.Back.Name = "Back";
			this.Back.Size = new System.Drawing.Size(75, 23);
			this.Back.TabIndex = 2;
			this.Back.Text = "<< &Back";
			this.Back.Click += new System.EventHandler(this.Back_Click);
			// 
			// Next
			// 
			this.Next.Location = new System.Drawing.Point(256, 500);
			this.Next.Name = "Next";
			this.Next.Size = new System.Drawing.Size(75, 23);
			this.Next.TabIndex = 1;
			this.Next.Text = "&Next >>";
			this.Next.Click += new System.EventHandler(this.Next_Click);
			// 
			// PatientDataHelp
			// 
			this.PatientDataHelp.Location = new System.Drawing.Point(360, 416);
			this.PatientDataHelp.Name = "PatientDataHelp";
			this.PatientDataHelp.Size = new System.Drawing.Size(75, 23);
			this.PatientDataHelp.TabIndex = 12;
			this.PatientDataHelp.Text = "Help";
			this.PatientDataHelp.Click += new System.EventHandler(this.PatientDataHelp_Click);
			// 
			// ExeriseProfileLabel
			// 
			this.ExeriseProfileLabel.Location = new System.Drawing.Point(20, 416);
			this.ExeriseProfileLabel.Name = "ExeriseProfileLabel";
			this.ExeriseProfileLabel.Size = new System.Drawing.Size(88, 16);
			this.ExeriseProfileLabel.TabIndex = 9;
			this.ExeriseProfileLabel.Text = "Exercise Profile";
			// 
			// ProfileCombo
			// 
			this.ProfileCombo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
			this.ProfileCombo.Location = new System.Drawing.Point(104, 416);
			this.ProfileCombo.Name = "ProfileCombo";
			this.ProfileCombo.Size = new System.Drawing.Size(168, 21);
			this.ProfileCombo.TabIndex = 10;
			// 
			// Settings
			// 
			this.Settings.Location = new System.Drawing.Point(280, 416);
			this.Settings.Name = "Settings";
			this.Settings.Size = new System.Drawing.Size(75, 23);
			this.Settings.TabIndex = 11;
			this.Settings.Text = "Settings";
			this.Settings.Click += new System.EventHandler(this.Settings_Click);
			// 
			// TabCtrl
			// 
			this.TabCtrl.Controls.Add(this.PatientDataTab);
			this.TabCtrl.Controls.Add(this.ReasonsTab);
			this.TabCtrl.Location = new System.Drawing.Point(8, 4);
			this.TabCtrl.Name = "TabCtrl";
			this.TabCtrl.SelectedIndex = 0;
			this.TabCtrl.Size = new System.Drawing.Size(464, 480);
			this.TabCtrl.TabIndex = 0;
			this.TabCtrl.TabStop = false;
			// 
			// PatientDataTab
			// 
			this.PatientDataTab.Controls.Add(this.AnginaHistoryGroup);
			this.PatientDataTab.Controls.Add(this.PatName);
			this.PatientDataTab.Controls.Add(this.NameLabel);
			this.PatientDataTab.Controls.Add(this.ECGStatusGroup);
			this.PatientDataTab.Controls.Add(this.RiskFactorsGroup);
			this.PatientDataTab.Controls.Add(this.PhysicalActivityGroup);
			this.PatientDataTab.Controls.Add(this.EstrogenStatusGroup);
			this.PatientDataTab.Controls.Add(this.PatId);
			this.PatientDataTab.Controls.Add(this.Settings);
			this.PatientDataTab.Controls.Add(this.ProfileCombo);
			this.PatientDataTab.Controls.Add(this.ExeriseProfileLabel);
			this.PatientDataTab.Controls.Add(this.PatientDataHelp);
			this.PatientDataTab.Controls.Add(this.PatientIdLabel);
			this.PatientDataTab.Location = new System.Drawing.Point(4, 22);
			this.PatientDataTab.Name = "PatientDataTab";
			this.PatientDataTab.Size = new System.Drawing.Size(456, 454);
			this.PatientDataTab.TabIndex = 0;
			this.PatientDataTab.Text = "Patient Data";
			// 
			// AnginaHistoryGroup
			// 
			this.AnginaHistoryGroup.Controls.Add(this.NoneRadio);
			this.AnginaHistoryGroup.Controls.Add(this.NonCardiacRadio);
			this.AnginaHistoryGroup.Controls.Add(this.ProbableAtypicalRadio);
			this.AnginaHistoryGroup.Controls.Add(this.DefiniteTypicalRadio);
			this.AnginaHistoryGroup.Location = new System.Drawing.Point(64, 40);
			this.AnginaHistoryGroup.Name = "AnginaHistoryGroup";
			this.AnginaHistoryGroup.Size = new System.Drawing.Size(144, 132);
			this.AnginaHistoryGroup.TabIndex = 4;
			this.AnginaHistoryGroup.TabStop = false;
			this.AnginaHistoryGroup.Text = "History Of Angina";
			// 
			// NoneRadio
			// 
			this.NoneRadio.Location = new System.Drawing.Point(12, 24);
			this.NoneRadio.Name = "NoneRadio";
			this.NoneRadio.Size = new System.Drawing.Size(120, 20);
			this.NoneRadio.TabIndex = 0;
			this.NoneRadio.Text = "None";
			this.NoneRadio.CheckedChanged += new System.EventHandler(this.PatientData_CheckedChanged);
			// 
			// NonCardiacRadio
			// 
			this.NonCardiacRadio.Location = new System.Drawing.Point(12, 96);
			this.NonCardiacRadio.Name = "NonCardiacRadio";
			this.NonCardiacRadio.Size = new System.Drawing.Size(124, 20);
			this.NonCardiacRadio.TabIndex = 3;
			this.NonCardiacRadio.Text = "Non-cardiac Pain";
			this.NonCardiacRadio.CheckedChanged += new System.EventHandler(this.PatientData_CheckedChanged);
			// 
			// ProbableAtypicalRadio
			// 
			this.ProbableAtypicalRadio.Location = new System.Drawing.Point(12, 72);
			this.ProbableAtypicalRadio.Name = "ProbableAtypicalRadio";
			this.ProbableAtypicalRadio.Size = new System.Drawing.Size(124, 20);
			this.ProbableAtypicalRadio.TabIndex = 2;
			this.ProbableAtypicalRadio.Text = "Probable or Atypical";
			this.ProbableAtypicalRadio.CheckedChanged += new System.EventHandler(this.PatientData_CheckedChanged);
			// 
			// DefiniteTypicalRadio
			// 
			this.DefiniteTypicalRadio.Location = new System.Drawing.Point(12, 48);
			this.DefiniteTypicalRadio.Name = "DefiniteTypicalRadio";
			this.DefiniteTypicalRadio.Size = new System.Drawing.Size(124, 20);
			this.DefiniteTypicalRadio.TabIndex = 1;
			this.DefiniteTypicalRadio.Text = "Definite or Typical";
			this.DefiniteTypicalRadio.CheckedChanged += new System.EventHandler(this.PatientData_CheckedChanged);
			// 
			// ReasonsTab
			// 
			this.ReasonsTab.Controls.Add(this.ReasonEntryBox);
			this.ReasonsTab.Controls.Add(this.OtherReasonLabel);
			this.ReasonsTab.Controls.Add(this.ReasonsGroup);
			this.ReasonsTab.Controls.Add(this.BorgGroup);
			this.ReasonsTab.Controls.Add(this.ChestPainGroup);
			this.ReasonsTab.Controls.Add(this.ReasonsHelp);
			this.ReasonsTab.Location = new System.Drawing.Point(4, 22);
			this.ReasonsTab.Name = "ReasonsTab";
			this.ReasonsTab.Size = new System.Drawing.Size(456, 454);
			this.ReasonsTab.TabIndex = 1;
			this.ReasonsTab.Text = "Reasons For Termination";
			// 
			// ReasonEntryBox
			// 
			this.ReasonEntryBox.Location = new System.Drawing.Point(88, 420);
			this.ReasonEntryBox.Name = "ReasonEntryBox";
			this.ReasonEntryBox.Size = new System.Drawing.Size(282, 20);
			this.ReasonEntryBox.TabIndex = 0;
			// 
			// OtherReasonLabel
			// 
			this.OtherReasonLabel.AutoSize = true;
			this.OtherReasonLabel.Location = new System.Drawing.Point(8, 424);
			this.OtherReasonLabel.Name = "OtherReasonLabel";
			this.OtherReasonLabel.Size = new System.Drawing.Size(76, 13);
			this.OtherReasonLabel.TabIndex = 4;
			this.OtherReasonLabel.Text = "Other Reason:";
			// 
			// ReasonsGroup
			// 
			this.ReasonsGroup.Controls.Add(this.ReasonsCheckList);
			this.ReasonsGroup.Location = new System.Drawing.Point(8, 8);
			this.ReasonsGroup.Name = "ReasonsGroup";
			this.ReasonsGroup.Size = new System.Drawing.Size(220, 298);
			this.ReasonsGroup.TabIndex = 1;
			this.ReasonsGroup.TabStop = false;
			this.ReasonsGroup.Text = "Reasons For Test Termination";
			// 
			// ReasonsCheckList
			// 
			this.ReasonsCheckList.CheckOnClick = true;
			this.ReasonsCheckList.HorizontalScrollbar = true;
			this.ReasonsCheckList.Location = new System.Drawing.Point(8, 24);
			this.ReasonsCheckList.Name = "ReasonsCheckList";
			this.ReasonsCheckList.Size = new System.Drawing.Size(204, 259);
			this.ReasonsCheckList.Sorted = true;
			this.ReasonsCheckList.TabIndex = 0;
			this.ReasonsCheckList.ItemCheck += new System.Windows.Forms.ItemCheckEventHandler(this.PatientData_CheckedChanged);
			// 
			// BorgGroup
			// 
			this.BorgGroup.Controls.Add(this.BorgCheckList);
			this.BorgGroup.Location = new System.Drawing.Point(232, 8);
			this.BorgGroup.Name = "BorgGroup";
			this.BorgGroup.Size = new System.Drawing.Size(220, 298);
			this.BorgGroup.TabIndex = 2;
			this.BorgGroup.TabStop = false;
			this.BorgGroup.Text = "Level Of Effort (Borg Scale)";
			// 
			// BorgCheckList
			// 
			this.BorgCheckList.CheckOnClick = true;
			this.BorgCheckList.HorizontalScrollbar = true;
			this.BorgCheckList.Location = new System.Drawing.Point(8, 24);
			this.BorgCheckList.Name = "BorgCheckList";
			this.BorgCheckList.Size = new System.Drawing.Size(204, 259);
			this.BorgCheckList.TabIndex = 0;
			this.BorgCheckList.ItemCheck += new System.Windows.Forms.ItemCheckEventHandler(this.PatientData_CheckedChanged);
			// 
			// ChestPainGroup
			// 
			this.ChestPainGroup.Controls.Add(this.TestLimitedRadio);
			this.ChestPainGroup.Controls.Add(this.AnginaOccurredRadio);
			this.ChestPainGroup.Controls.Add(this.NoAnginaRadio);
			this.ChestPainGroup.Location = new System.Drawing.Point(8, 320);
			this.ChestPainGroup.Name = "ChestPainGroup";
			this.ChestPainGroup.Size = new System.Drawing.Size(444, 88);
			this.ChestPainGroup.TabIndex = 3;
			this.ChestPainGroup.TabStop = false;
			this.ChestPainGroup.Text = "Level Of Chest Pain";
			// 
			// TestLimitedRadio
			// 
			this.TestLimitedRadio.Location = new System.Drawing.Point(288, 32);
			this.TestLimitedRadio.Name = "TestLimitedRadio";
			this.TestLimitedRadio.Size = new System.Drawing.Size(140, 36);
			this.TestLimitedRadio.TabIndex = 3;
			this.TestLimitedRadio.Text = "Test Limited By Angina";
			this.TestLimitedRadio.CheckedChanged += new System.EventHandler(this.PatientData_CheckedChanged);
			// 
			// AnginaOccurredRadio
			// 
			this.AnginaOccurredRadio.Location = new System.Drawing.Point(128, 32);
			this.AnginaOccurredRadio.Name = "AnginaOccurredRadio";
			this.AnginaOccurredRadio.Size = new System.Drawing.Size(144, 36);
			this.AnginaOccurredRadio.TabIndex = 2;
			this.AnginaOccurredRadio.Text = "Angina Occurred During Test";
			this.AnginaOccurredRadio.CheckedChanged += new System.EventHandler(this.PatientData_CheckedChanged);
			// 
			// NoAnginaRadio
			// 
			this.NoAnginaRadio.Location = new System.Drawing.Point(12, 32);
			this.NoAnginaRadio.Name = "NoAnginaRadio";
			this.NoAnginaRadio.Size = new System.Drawing.Size(104, 36);
			this.NoAnginaRadio.TabIndex = 1;
			this.NoAnginaRadio.TabStop = true;
			this.NoAnginaRadio.Text = "No Angina";
			this.NoAnginaRadio.CheckedChanged += new System.EventHandler(this.PatientData_CheckedChanged);
			// 
			// ReasonsHelp
			// 
			this.ReasonsHelp.Location = new System.Drawing.Point(376, 419);
			this.ReasonsHelp.Name = "ReasonsHelp";
			this.ReasonsHelp.Size = new System.Drawing.Size(75, 23);
			this.ReasonsHelp.TabIndex = 5;
			this.ReasonsHelp.Text = "Help";
			this.ReasonsHelp.Click += new System.EventHandler(this.ReasonsHelp_Click);
			// 
			// StressDataForm
			// 
			this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None;
			this.AcceptButton = this.Next;
			this.CancelButton = this.Back;
			this.ClientSize = new System.Drawing.Size(480, 533);
			this.ControlBox = false;
			this.Controls.Add(this.TabCtrl);
			this.Controls.Add(this.Next);
			this.Controls.Add(this.Back);
			this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
			this.Name = "StressDataForm";
			this.ShowInTaskbar = false;
			this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
			this.Text = "Test Data";
			this.Load += new System.EventHandler(this.StressDataForm_Load);
			this.HelpRequested += new System.Windows.Forms.HelpEventHandler(this.StressDataForm_HelpRequested);
			this.PhysicalActivityGroup.ResumeLayout(false);
			this.EstrogenStatusGroup.ResumeLayout(false);
			this.RiskFactorsGroup.ResumeLayout(false);
			this.ECGStatusGroup.ResumeLayout(false);
			this.TabCtrl.ResumeLayout(false);
			this.PatientDataTab.ResumeLayout(false);
			this.AnginaHistoryGroup.ResumeLayout(false);
			this.ReasonsTab.ResumeLayout(false);
			this.ReasonsTab.PerformLayout();
			this.ReasonsGroup.ResumeLayout(false);
			this.BorgGroup.ResumeLayout(false);
			this.ChestPainGroup.ResumeLayout(false);
			this.ResumeLayout(false);

		}

		/// <summary>
		/// PreTestMode may open an activity questionnaire; other modes merge the "other reason"
		/// text into the checked list. Both paths then save the form and close with OK.
		/// </summary>
		private void Next_Click(object sender, System.EventArgs e)
		{

			if (m_TestDataMode == TestDataMode.PreTestMode)
			{
                // Only ramp treadmill protocols ask for the questionnaire METs value, computed
                // with the patient's age as of now.
                if (m_StressConfig.SelectedProtocol.ProtocolType == ProtocolType.RampTreadmillProtocol)
                {
                    int Age;
                    DialogResult Ds;
                    Age = m_IQmarkStressObj.PatientData.AgeInYears(System.DateTime.Now);
                    PatActivity Pa = new PatActivity(m_IQmarkStressObj.PatientData.MetsByQuestionnaire, m_StressConfig, Age, false);
                    Ds = Pa.ShowDialog();
                    if (Ds != DialogResult.OK)
                    {
                        // None keeps the dialog open when the questionnaire is cancelled, and
                        // nothing is saved.
                        DialogResult = DialogResult.None;
                        return;
                    }
                    m_IQmarkStressObj.PatientData.MetsByQuestionnaire = Pa.MetsByQuestionnaire;
                }
			}
			else
			{
				string Reason = ReasonEntryBox.Text.Trim();

				if (Reason != "")
				{
					// Is OK, if the user does not want to chose any reasons.
					// but if he enters an OTHER reason and we alreay got this in our
					// reason-list -> prompt msg.
					// Otherwise add reason to the reason list.
					if (ReasonsCheckList.Items.Contains(Reason))
					{
						int Index = ReasonsCheckList.Items.IndexOf(Reason);
						ReasonsCheckList.SelectedIndex = Index;
						ReasonsCheckList.SetItemChecked(Index, true);
						string ReasonAlreadyExist = GenFunc.LoadString("ReasonAlreadyExist");
						GenFunc.ShowInformation(ReasonAlreadyExist);
						ReasonEntryBox.Focus();
						return;
					}
					else
					{
						// Add returns the item's position in the sorted list, which is used to
						// select it; the box is cleared so the text is not added again.
						int Index = ReasonsCheckList.Items.Add(Reason,
							true);
						ReasonsCheckList.SelectedIndex = Index;
						ReasonEntryBox.Text = "";
					}
				}
			}
			GetFormData();
			DialogResult = DialogResult.OK;
		}

		/// <summary>
		/// Back already carries DialogResult Cancel and is the form's CancelButton; Close ends the
		/// dialog without calling GetFormData.
		/// </summary>
		private void Back_Click(object sender, System.EventArgs e)
		{
			DialogResult = DialogResult.Cancel;
			Close();
		}

		/// <summary>
		/// Makes a separate copy of the stress config by serializing it to a temp file and reading
		/// it back, so SettingsForm edits never touch the live config. The copy replaces the live
		/// one, is saved and refills the profile combo only when the user changed settings and
		/// pressed OK.
		/// </summary>
		private void Settings_Click(object sender, System.EventArgs e)
		{
			// GetTempFileName creates an empty file; it is renamed to the .cfg name so that name
			// belongs to this call.
			string tempPath = Path.GetTempFileName();

			string tempPath2 = Path.GetTempPath() + "SyroNia_" +
				Path.GetFileNameWithoutExtension(tempPath) + ".cfg";

			if (File.Exists(tempPath))
			{
				File.Move(tempPath, tempPath2);

			}
			BinaryFormatter binFormatter = new BinaryFormatter();
			Stream stream = new FileStream(tempPath2,
				FileMode.Create,
				FileAccess.Write, FileShare.None);
			binFormatter.Serialize(stream, m_IQmarkStressObj.StressConfig);
			stream.Close();
			Stream stream2 = new FileStream(tempPath2, FileMode.Open,
				FileAccess.Read, FileShare.Read);
			StressConfig Config = (StressConfig)binFormatter.Deserialize(stream2);
			stream2.Close();
			SettingsForm Sf = new SettingsForm(Config, m_IQmarkStressObj.CommonConfig);
			DialogResult Diares = Sf.ShowDialog();
			if (Sf.SettingsChanged && Diares == DialogResult.OK)
			{
				m_IQmarkStressObj.StressConfig = Config;
				m_IQmarkStressObj.SaveStressConfig();
				m_IQmarkStressObj.LoadProfileComboBox(ProfileCombo);
				// Keeps the form's own reference pointing at the newly adopted config.
				m_StressConfig = m_IQmarkStressObj.StressConfig;
			}
			// The temp file is removed whether or not the settings were accepted.
			File.Delete(tempPath2);
		}

		private void ViewRecentEcg_Click(object sender, System.EventArgs e)
		{
			m_IQmarkStressObj.FireRequestPreviousEcg();
		}

		/// <summary>
		/// Removes by index: in PreTestMode the reasons page (1) goes and in PostTestMode the
		/// patient page (0) goes, so tab order in InitializeComponent must not change.
		/// </summary>
		private void StressDataForm_Load(object sender, System.EventArgs e)
		{
			switch (m_TestDataMode)
			{
				case TestDataMode.PreTestMode:
				{
					TabCtrl.Controls.RemoveAt(1);
					break;
				}
				case TestDataMode.PostTestMode:
				{
					TabCtrl.Controls.RemoveAt(0);
					break;
				}
				case TestDataMode.ReviewAndEditMode:
				{
					break;
				}
			}
			if (m_TestDataMode == TestDataMode.ReviewAndEditMode ||
				m_TestDataMode == TestDataMode.PostTestMode)
			{
				for (int i=0; i<m_StressConfig.Reasons.Count; i++)
				{
					ReasonsCheckList.Items.Add(m_StressConfig.Reasons[i]);
				}
				if (m_TestDataMode == TestDataMode.ReviewAndEditMode && m_StressReport != null)
				{
					// Saved reasons not in the configured list are added back already checked, so
					// custom reasons from an earlier edit reappear.
					foreach (string Str in m_StressReport.TestSummary.Reasons)
					{
						if (ReasonsCheckList.Items.Contains(Str))
						{
							int Index = ReasonsCheckList.Items.IndexOf(Str);
							ReasonsCheckList.SetItemChecked(Index, true);
						}
						else
						{
							ReasonsCheckList.Items.Add(Str, true);
						}
					}
				}
				StressProfile SelProfile = m_StressConfig.SelectedProfile;
				// The selected profile's Borg10PointScale setting picks which set of scale labels
				// is listed, and a list position is the value stored as BorgScale.
				string[] BorgStrings = TestSummary.GetBorgScaleStrings(SelProfile.MiscSettings.Borg10PointScale);
				for (int i=0; i< BorgStrings.Length; i++)
				{
					BorgCheckList.Items.Add(BorgStrings[i]);
				}
				if (m_TestDataMode == TestDataMode.ReviewAndEditMode && m_StressReport != null)
				{
					// The range check skips the unset value -1 and any stored value beyond the
					// current scale, e.g. a value from a longer scale.
					if (m_StressReport.TestSummary.BorgScale >= 0 &&
						m_StressReport.TestSummary.BorgScale < BorgStrings.Length)
					{
						BorgCheckList.SetItemChecked(m_StressReport.TestSummary.BorgScale, true);
					}
				}
				if (m_TestDataMode == TestDataMode.ReviewAndEditMode && m_StressReport != null)
				{
					switch (m_StressReport.TestSummary.ChestPain)
					{
						case ChestPainLevel.NoAngina:
							NoAnginaRadio.Checked = true;
							break;
						case ChestPainLevel.AnginaOccurred:
							AnginaOccurredRadio.Checked = true;
							break;
						case ChestPainLevel.AnginaLimitedTest:
							TestLimitedRadio.Checked = true;
							break;
					}
				}
				// After the test, profile choice and settings are hidden, and the buttons become
				// OK and Cancel with their positions swapped.
				ExeriseProfileLabel.Visible = false;
				ProfileCombo.Visible = false;
				Settings.Visible = false;
				this.Next.Text = GenFunc.LoadString("OK");
				this.Back.Text = GenFunc.LoadString("Cancel");
				System.Drawing.Point Pt = this.Back.Location;
				this.Back.Location = this.Next.Location;
				this.Next.Location = Pt;
			}

			// Cleared last, so changes raised while loading values count as no edit.
			ReportChanged = false;
			TestDataChanged = false;
		}

		private void ApplyUserPermission()
		{
			// Enabled only when the user can edit and the record is not signed; each input group
			// and the other-reason box follow this one value.
			bool bEnable = (m_IQmarkStressObj.UserPermissions.CanEdit && !m_IQmarkStressObj.Signed);
			AnginaHistoryGroup.Enabled = bEnable;
			RiskFactorsGroup.Enabled = bEnable;
			PhysicalActivityGroup.Enabled = bEnable;
			EstrogenStatusGroup.Enabled = bEnable;
			ECGStatusGroup.Enabled = bEnable;
			ReasonsGroup.Enabled = bEnable;
			BorgGroup.Enabled = bEnable;
			ChestPainGroup.Enabled = bEnable;
			OtherReasonLabel.Enabled = bEnable;
			ReasonEntryBox.Enabled = bEnable;
		}


		/// <summary>
		/// Handler for radio buttons and check boxes; any change marks the test data as edited.
		/// </summary>
		private void PatientData_CheckedChanged(object sender, System.EventArgs e)
		{
			TestDataChanged = true;
		}

		/// <summary>
		/// F1 opens the help topic for whichever tab is showing; setting Handled stops the request
		/// going on to parent controls.
		/// </summary>
		private void StressDataForm_HelpRequested(object sender, System.Windows.Forms.HelpEventArgs hlpevent)
		{
			if (TabCtrl.SelectedTab == PatientDataTab)
			{
				PatientDataHelp_Click(sender, hlpevent);
			}
			else
			{
				ReasonsHelp_Click(sender, hlpevent);
			}
			 hlpevent.Handled = true;
		}

		private void PatientDataHelp_Click(object sender, System.EventArgs e)
		{
			Help.ShowHelp(this, StressHelp.HelpFileEZ, StressHelp.PatientDataScreen);
		}

		private void ReasonsHelp_Click(object sender, System.EventArgs e)
		{
			Help.ShowHelp(this, StressHelp.HelpFileEZ, StressHelp.ReasonsToTerminateScreen);
		}

		/// <summary>
		/// Overload for the checked lists' ItemCheck event, which fires before the item's check
		/// state changes.
		/// </summary>
		private void PatientData_CheckedChanged(object sender, System.Windows.Forms.ItemCheckEventArgs e)
		{
			TestDataChanged = true;
		}

		/// <summary>
		/// Set by the change handlers and cleared in the Load handler; lets the caller tell whether
		/// anything was edited.
		/// </summary>
		public bool TestDataChanged
		{
			get
			{
				return m_bTestDataChanged;
			}
			set
			{
				m_bTestDataChanged = value;
			}
		}

		/// <summary>
		/// Public flag for the caller; inside this form it is only cleared, in the Load handler.
		/// </summary>
		public bool ReportChanged
		{
			get
			{
				return m_bReportChanged;
			}
			set
			{
				m_bReportChanged = value;
			}
		}
	}
}
