using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;


namespace DORDEREX.Stress
{
	internal partial class ProfilesForm
	{
		private void InitializeComponent()
		{
			System.Windows.Forms.ListViewItem ListViewItem1 = new System.Windows.Forms.ListViewItem(new string[] { "1", "3:00" }, -1);
			System.Windows.Forms.ListViewItem ListViewItem2 = new System.Windows.Forms.ListViewItem(new string[] { "2", "3:00" }, -1);
			System.Windows.Forms.ListViewItem ListViewItem3 = new System.Windows.Forms.ListViewItem(new string[] { "3", "3:00" }, -1);
			this.tabControl1 = new System.Windows.Forms.TabControl();
			this.GeneralPage = new System.Windows.Forms.TabPage();
			this.TestType = new System.Windows.Forms.Label();
			this.groupBox13 = new System.Windows.Forms.GroupBox();
			this.EnableCADCheckBox = new System.Windows.Forms.CheckBox();
			this.EnableDTSCheckBox = new System.Windows.Forms.CheckBox();
			this.groupBox12 = new System.Windows.Forms.GroupBox();
			this.FullReportRadio = new System.Windows.Forms.RadioButton();
			this.SummaryReportRadio = new System.Windows.Forms.RadioButton();
			this.label15 = new System.Windows.Forms.Label();
			this.ProfileType = new System.Windows.Forms.Label();
			this.label13 = new System.Windows.Forms.Label();
			this.ProfileName = new System.Windows.Forms.TextBox();
			this.label12 = new System.Windows.Forms.Label();
			this.STPage = new System.Windows.Forms.TabPage();
			this.STSelectLeads = new System.Windows.Forms.Button();
			this.groupBox3 = new System.Windows.Forms.GroupBox();
			this.STUserDefinedIntvl = new DORDEREX.Stress.MaskedEditControl();
			this.STUserDefinedIntvlUnit = new System.Windows.Forms.Label();
			this.STUserDefinedIntvlLabel = new System.Windows.Forms.Label();
			this.STRadioUserDefined = new System.Windows.Forms.RadioButton();
			this.STRadioHRVar = new System.Windows.Forms.RadioButton();
			this.STRadioJ80msec = new System.Windows.Forms.RadioButton();
			this.STRadioJ60msec = new System.Windows.Forms.RadioButton();
			this.groupBox2 = new System.Windows.Forms.GroupBox();
			this.STMmSecRadio = new System.Windows.Forms.RadioButton();
			this.STMvSecRadio = new System.Windows.Forms.RadioButton();
			this.groupBox1 = new System.Windows.Forms.GroupBox();
			this.STMvRadio = new System.Windows.Forms.RadioButton();
			this.STMmRadio = new System.Windows.Forms.RadioButton();
			this.PreExercisePage = new System.Windows.Forms.TabPage();
			this.DeleteStageButton = new System.Windows.Forms.Button();
			this.EditStageButton = new System.Windows.Forms.Button();
			this.AddStageButton = new System.Windows.Forms.Button();
			this.StageListView = new System.Windows.Forms.ListView();
			this.StageName = new System.Windows.Forms.ColumnHeader();
			this.PrintRhythmStrip = new System.Windows.Forms.ColumnHeader();
			this.BPPrompt = new System.Windows.Forms.ColumnHeader();
			this.UserPrompt = new System.Windows.Forms.ColumnHeader();
			this.ExercisePage = new System.Windows.Forms.TabPage();
			this.ExercisePrintPeakRhythmStrip = new System.Windows.Forms.CheckBox();
			this.groupBox15 = new System.Windows.Forms.GroupBox();
			this.ExerciseBpRptIntvlUnit = new System.Windows.Forms.Label();
			this.ExerciseBpRptIntvlLabel = new System.Windows.Forms.Label();
			this.ExerciseBpFirstPromptUnit = new System.Windows.Forms.Label();
			this.ExerciseBpFirstPromptLabel = new System.Windows.Forms.Label();
			this.ExerciseBPEntryEnable = new System.Windows.Forms.CheckBox();
			this.ExerciseBpFirstPromptTime = new DORDEREX.Stress.MaskedEditControl();
			this.ExerciseBpRptIntvlTime = new DORDEREX.Stress.MaskedEditControl();
			this.ExerciseBPEntryMakeBtn = new System.Windows.Forms.Button();
			this.groupBox14 = new System.Windows.Forms.GroupBox();
			this.ExerciseRhythmFirstStripTime = new DORDEREX.Stress.MaskedEditControl();
			this.ExerciseRhythmStripsMakeBtn = new System.Windows.Forms.Button();
			this.ExerciseRhythmRptIntvlUnit = new System.Windows.Forms.Label();
			this.ExerciseRhythmFirstStripTimeUnit = new System.Windows.Forms.Label();
			this.ExerciseRhythmPrintStrip = new System.Windows.Forms.CheckBox();
			this.ExerciseRhythmRptIntvlLabel = new System.Windows.Forms.Label();
			this.ExerciseRhythmFirstStripTimeLabel = new System.Windows.Forms.Label();
			this.ExerciseRhythmStripsEnable = new System.Windows.Forms.CheckBox();
			this.ExerciseRhythmRepIntvlTime = new DORDEREX.Stress.MaskedEditControl();
			this.ExerciseStageList = new System.Windows.Forms.ListView();
			this.StageNumber = new System.Windows.Forms.ColumnHeader();
			this.StageTime = new System.Windows.Forms.ColumnHeader();
			this.ExerciseProtocolCombo = new System.Windows.Forms.ComboBox();
			this.label16 = new System.Windows.Forms.Label();
			this.RecoveryPage = new System.Windows.Forms.TabPage();
			this.StopTreadmillGroup = new System.Windows.Forms.GroupBox();
			this.RecoveryStopBelt = new System.Windows.Forms.RadioButton();
			this.AddGradualStopStepBelow = new System.Windows.Forms.Button();
			this.DeleteGradualStopStep = new System.Windows.Forms.Button();
			this.EditGradualStopStep = new System.Windows.Forms.Button();
			this.AddGradualStopStepAbove = new System.Windows.Forms.Button();
			this.GradualStopList = new System.Windows.Forms.ListView();
			this.RecoveryGradualStop = new System.Windows.Forms.RadioButton();
			this.RecoveryCoolDownGroup = new System.Windows.Forms.GroupBox();
			this.RecoveryManualCoolDown = new System.Windows.Forms.RadioButton();
			this.RecoveryAutoCoolDown = new System.Windows.Forms.RadioButton();
			this.RecoveryCoolDownGradeUnit = new System.Windows.Forms.Label();
			this.RecoveryCoolDownGradeLabel = new System.Windows.Forms.Label();
			this.RecoveryCoolDownSpeedUnit = new System.Windows.Forms.Label();
			this.RecoveryCoolDownSpeedLabel = new System.Windows.Forms.Label();
			this.RecoveryCoolDownTimeUnit = new System.Windows.Forms.Label();
			this.RecoveryCoolDownTimeLabel = new System.Windows.Forms.Label();
			this.RecoveryCoolDownEnable = new System.Windows.Forms.CheckBox();
			this.RecoveryCoolDownTime = new DORDEREX.Stress.MaskedEditControl();
			this.RecoveryCoolDownSpeed = new DORDEREX.Stress.MaskedEditControl();
			this.RecoveryCoolDownGrade = new DORDEREX.Stress.MaskedEditControl();
			this.RecoveryRegularStop = new System.Windows.Forms.RadioButton();
			this.RecoveryPrintEndRhythmStrip = new System.Windows.Forms.CheckBox();
			this.groupBox17 = new System.Windows.Forms.GroupBox();
			this.RecoveryBpRptIntvlTime = new DORDEREX.Stress.MaskedEditControl();
			this.RecoveryBpFirstPromptTime = new DORDEREX.Stress.MaskedEditControl();
			this.RecoveryBpRptIntvlUnit = new System.Windows.Forms.Label();
			this.RecoveryBpRptIntvlLabel = new System.Windows.Forms.Label();
			this.RecoveryBpFirstPromptUnit = new System.Windows.Forms.Label();
			this.RecoveryBpFirstPromptLabel = new System.Windows.Forms.Label();
			this.RecoveryBpEntryEnable = new System.Windows.Forms.CheckBox();
			this.label30 = new System.Windows.Forms.Label();
			this.label29 = new System.Windows.Forms.Label();
			this.groupBox16 = new System.Windows.Forms.GroupBox();
			this.RecoveryRhythmRptIntvlTime = new DORDEREX.Stress.MaskedEditControl();
			this.RecoveryRhythmFirstStripTime = new DORDEREX.Stress.MaskedEditControl();
			this.RecoveryRhythmRptIntvlUnit = new System.Windows.Forms.Label();
			this.RecoveryRhythmFirstStripTimeUnit = new System.Windows.Forms.Label();
			this.RecoveryRhythmStripPrintStrip = new System.Windows.Forms.CheckBox();
			this.RecoveryRhythmRptIntvlLabel = new System.Windows.Forms.Label();
			this.RecoveryRhythmFirstStripTimeLabel = new System.Windows.Forms.Label();
			this.RecoveryRhythmStripEnable = new System.Windows.Forms.CheckBox();
			this.RecoveryTimePhase = new System.Windows.Forms.CheckBox();
			this.RecoveryPhaseDuration = new DORDEREX.Stress.MaskedEditControl();
			this.HrMetsPage = new System.Windows.Forms.TabPage();
			this.groupBox6 = new System.Windows.Forms.GroupBox();
			this.label7 = new System.Windows.Forms.Label();
			this.HRMETSTargetMETS = new DORDEREX.Stress.MaskedEditControl();
			this.groupBox5 = new System.Windows.Forms.GroupBox();
			this.label6 = new System.Windows.Forms.Label();
			this.HRMETSTargetHR = new DORDEREX.Stress.MaskedEditControl();
			this.groupBox4 = new System.Windows.Forms.GroupBox();
			this.HRMETSYRange = new System.Windows.Forms.Label();
			this.HRMETSXRange = new System.Windows.Forms.Label();
			this.HRMETSYLabel = new System.Windows.Forms.Label();
			this.HRMETSXLabel = new System.Windows.Forms.Label();
			this.HRMETSRadioXY = new System.Windows.Forms.RadioButton();
			this.HRMETSRadio220 = new System.Windows.Forms.RadioButton();
			this.HRMETSXValue = new DORDEREX.Stress.MaskedEditControl();
			this.HRMETSYValue = new DORDEREX.Stress.MaskedEditControl();
			this.ReportsPrintingPage = new System.Windows.Forms.TabPage();
			this.ReportPagesGroup = new System.Windows.Forms.GroupBox();
			this.panel2 = new System.Windows.Forms.Panel();
			this.RepPrintingSummaryRhythmRadio = new System.Windows.Forms.RadioButton();
			this.RepPrintingDetailedRhythmRadio = new System.Windows.Forms.RadioButton();
			this.panel1 = new System.Windows.Forms.Panel();
			this.RepPrintingSumaryAvgRadio = new System.Windows.Forms.RadioButton();
			this.RepPrintingDetailedAvgRadio = new System.Windows.Forms.RadioButton();
			this.RepPrintingFullDisclosure = new System.Windows.Forms.CheckBox();
			this.RepPrintingRestingECGRepot = new System.Windows.Forms.CheckBox();
			this.RepPrintingRhythmStrips = new System.Windows.Forms.CheckBox();
			this.RepPrintingAverageBeats = new System.Windows.Forms.CheckBox();
			this.RepPrintingTrendReport = new System.Windows.Forms.CheckBox();
			this.RepPrintingSummaryTable = new System.Windows.Forms.CheckBox();
			this.RepPrintingCoverPage = new System.Windows.Forms.CheckBox();
			this.ReportSettingsPage = new System.Windows.Forms.TabPage();
			this.groupBox18 = new System.Windows.Forms.GroupBox();
			this.SaveAndPrintRadioButton = new System.Windows.Forms.RadioButton();
			this.SaveOnlyRadioButton = new System.Windows.Forms.RadioButton();
			this.groupBox11 = new System.Windows.Forms.GroupBox();
			this.ContinuousstripRadioButton = new System.Windows.Forms.RadioButton();
			this.ThirtySecondsStripRadioButton = new System.Windows.Forms.RadioButton();
			this.TenSecondsStripRadioButton = new System.Windows.Forms.RadioButton();
			this.groupBox10 = new System.Windows.Forms.GroupBox();
			this.RepSettingGreenGridRadio = new System.Windows.Forms.RadioButton();
			this.RepSettingRedGridRadio = new System.Windows.Forms.RadioButton();
			this.RepSettingBlackGridRadio = new System.Windows.Forms.RadioButton();
			this.groupBox9 = new System.Windows.Forms.GroupBox();
			this.Rhythmstrip12plus1comboBox = new System.Windows.Forms.ComboBox();
			this.Rhythm12plus1RhythmLead = new System.Windows.Forms.Label();
			this.RhythmtwelvePlus1RadioButton = new System.Windows.Forms.RadioButton();
			this.RhythmstripcustomRadioButton = new System.Windows.Forms.RadioButton();
			this.RhythmstripSixByTwoRadioButton = new System.Windows.Forms.RadioButton();
			this.RepSettingRsShowAvgBeatCheckBox = new System.Windows.Forms.CheckBox();
			this.RepSettingRsLeadCombo = new System.Windows.Forms.ComboBox();
			this.groupBox21 = new System.Windows.Forms.GroupBox();
			this.RepSettingTwelvePlusOneLeadCombo = new System.Windows.Forms.ComboBox();
			this.RepSetting12Plus1RhythmLead = new System.Windows.Forms.Label();
			this.RepSettingTwelvePlusThreeLeadCombo = new System.Windows.Forms.ComboBox();
			this.RepSetting12Plus3RhythmLead = new System.Windows.Forms.Label();
			this.RepSettingTwelvePlusOneRadio = new System.Windows.Forms.RadioButton();
			this.RepSettingTwelveRadio = new System.Windows.Forms.RadioButton();
			this.RepSettingTwelvePlusThreeRadio = new System.Windows.Forms.RadioButton();
			this.RepSettingSixByTwoRadio = new System.Windows.Forms.RadioButton();
			this.MiscPage = new System.Windows.Forms.TabPage();
			this.groupBox20 = new System.Windows.Forms.GroupBox();
			this.RestingECGDisableQuickEdit = new System.Windows.Forms.CheckBox();
			this.groupBox19 = new System.Windows.Forms.GroupBox();
			this.RTLeadGroupComboBox = new System.Windows.Forms.ComboBox();
			this.label44 = new System.Windows.Forms.Label();
			this.groupBox8 = new System.Windows.Forms.GroupBox();
			this.CabrerraRadio = new System.Windows.Forms.RadioButton();
			this.StandardRadio = new System.Windows.Forms.RadioButton();
			this.groupBox7 = new System.Windows.Forms.GroupBox();
			this.TwentyPointRadio = new System.Windows.Forms.RadioButton();
			this.TenPointRadio = new System.Windows.Forms.RadioButton();
			this.HelpBtn = new System.Windows.Forms.Button();
			this.Cancel = new System.Windows.Forms.Button();
			this.OK = new System.Windows.Forms.Button();
			this.tabControl1.SuspendLayout();
			this.GeneralPage.SuspendLayout();
			this.groupBox13.SuspendLayout();
			this.groupBox12.SuspendLayout();
			this.STPage.SuspendLayout();
			this.groupBox3.SuspendLayout();
			this.groupBox2.SuspendLayout();
			this.groupBox1.SuspendLayout();
			this.PreExercisePage.SuspendLayout();
			this.ExercisePage.SuspendLayout();
			this.groupBox15.SuspendLayout();
			this.groupBox14.SuspendLayout();
			this.RecoveryPage.SuspendLayout();
			this.StopTreadmillGroup.SuspendLayout();
			this.RecoveryCoolDownGroup.SuspendLayout();
			this.groupBox17.SuspendLayout();
			this.groupBox16.SuspendLayout();
			this.HrMetsPage.SuspendLayout();
			this.groupBox6.SuspendLayout();
			this.groupBox5.SuspendLayout();
			this.groupBox4.SuspendLayout();
			this.ReportsPrintingPage.SuspendLayout();
			this.ReportPagesGroup.SuspendLayout();
			this.panel2.SuspendLayout();
			this.panel1.SuspendLayout();
			this.ReportSettingsPage.SuspendLayout();
			this.groupBox18.SuspendLayout();
			this.groupBox11.SuspendLayout();
			this.groupBox10.SuspendLayout();
			this.groupBox9.SuspendLayout();
			this.groupBox21.SuspendLayout();
			this.MiscPage.SuspendLayout();
			this.groupBox20.SuspendLayout();
			this.groupBox19.SuspendLayout();
			this.groupBox8.SuspendLayout();
			this.groupBox7.SuspendLayout();
			this.SuspendLayout();
			// 
			// tabControl1
			// 
			this.tabControl1.Controls.Add(this.GeneralPage);
			this.tabControl1.Controls.Add(this.STPage);
			this.tabControl1.Controls.Add(this.PreExercisePage);
			this.tabControl1.Controls.Add(this.ExercisePage);
			this.tabControl1.Controls.Add(this.RecoveryPage);
			this.tabControl1.Controls.Add(this.HrMetsPage);
			this.tabControl1.Controls.Add(this.ReportsPrintingPage);
			this.tabControl1.Controls.Add(this.ReportSettingsPage);
			this.tabControl1.Controls.Add(this.MiscPage);
			this.tabControl1.Location = new System.Drawing.Point(8, 12);
			this.tabControl1.Name = "tabControl1";
			this.tabControl1.SelectedIndex = 0;
			this.tabControl1.Size = new System.Drawing.Size(484, 408);
			this.tabControl1.TabIndex = 0;
			// 
			// GeneralPage
			// 
			this.GeneralPage.Controls.Add(this.TestType);
			this.GeneralPage.Controls.Add(this.groupBox13);
			this.GeneralPage.Controls.Add(this.groupBox12);
			this.GeneralPage.Controls.Add(this.label15);
			this.GeneralPage.Controls.Add(this.ProfileType);
			this.GeneralPage.Controls.Add(this.label13);
			this.GeneralPage.Controls.Add(this.ProfileName);
			this.GeneralPage.Controls.Add(this.label12);
			this.GeneralPage.Location = new System.Drawing.Point(4, 22);
			this.GeneralPage.Name = "GeneralPage";
			this.GeneralPage.Size = new System.Drawing.Size(476, 382);
			this.GeneralPage.TabIndex = 5;
			this.GeneralPage.Text = "General";
			// 
			// TestType
			// 
			this.TestType.AutoSize = true;
			this.TestType.Location = new System.Drawing.Point(108, 96);
			this.TestType.Name = "TestType";
			this.TestType.Size = new System.Drawing.Size(49, 13);
			this.TestType.TabIndex = 5;
			this.TestType.Text = "Treadmill";
			// 
			// groupBox13
			// 
			this.groupBox13.Controls.Add(this.EnableCADCheckBox);
			this.groupBox13.Controls.Add(this.EnableDTSCheckBox);
			this.groupBox13.Location = new System.Drawing.Point(16, 136);
			this.groupBox13.Name = "groupBox13";
			this.groupBox13.Size = new System.Drawing.Size(206, 108);
			this.groupBox13.TabIndex = 6;
			this.groupBox13.TabStop = false;
			this.groupBox13.Text = "Risk Assessment";
			// 
			// EnableCADCheckBox
			// 
			this.EnableCADCheckBox.Location = new System.Drawing.Point(16, 64);
			this.EnableCADCheckBox.Name = "EnableCADCheckBox";
			this.EnableCADCheckBox.Size = new System.Drawing.Size(144, 28);
			this.EnableCADCheckBox.TabIndex = 1;
			this.EnableCADCheckBox.Text = "Enable CAD Probability Statement";
			this.EnableCADCheckBox.Visible = false;
			// 
			// EnableDTSCheckBox
			// 
			this.EnableDTSCheckBox.Location = new System.Drawing.Point(16, 20);
			this.EnableDTSCheckBox.Name = "EnableDTSCheckBox";
			this.EnableDTSCheckBox.Size = new System.Drawing.Size(176, 42);
			this.EnableDTSCheckBox.TabIndex = 0;
			this.EnableDTSCheckBox.Text = "Enable Duke Treadmill Score (DTS)";
			// 
			// groupBox12
			// 
			this.groupBox12.Controls.Add(this.FullReportRadio);
			this.groupBox12.Controls.Add(this.SummaryReportRadio);
			this.groupBox12.Location = new System.Drawing.Point(232, 136);
			this.groupBox12.Name = "groupBox12";
			this.groupBox12.Size = new System.Drawing.Size(230, 108);
			this.groupBox12.TabIndex = 7;
			this.groupBox12.TabStop = false;
			this.groupBox12.Text = "Storage Format";
			this.groupBox12.Visible = false;
			// 
			// FullReportRadio
			// 
			this.FullReportRadio.Location = new System.Drawing.Point(24, 56);
			this.FullReportRadio.Name = "FullReportRadio";
			this.FullReportRadio.Size = new System.Drawing.Size(188, 44);
			this.FullReportRadio.TabIndex = 1;
			this.FullReportRadio.Text = "Full Report (Save Full Disclosure ECG)";
			// 
			// SummaryReportRadio
			// 
			this.SummaryReportRadio.Checked = true;
			this.SummaryReportRadio.Location = new System.Drawing.Point(24, 33);
			this.SummaryReportRadio.Name = "SummaryReportRadio";
			this.SummaryReportRadio.Size = new System.Drawing.Size(116, 16);
			this.SummaryReportRadio.TabIndex = 0;
			this.SummaryReportRadio.TabStop = true;
			this.SummaryReportRadio.Text = "Summary Report";
			// 
			// label15
			// 
			this.label15.AutoSize = true;
			this.label15.Location = new System.Drawing.Point(16, 96);
			this.label15.Name = "label15";
			this.label15.Size = new System.Drawing.Size(55, 13);
			this.label15.TabIndex = 4;
			this.label15.Text = "Test Type";
			// 
			// ProfileType
			// 
			this.ProfileType.AutoSize = true;
			this.ProfileType.Location = new System.Drawing.Point(108, 64);
			this.ProfileType.Name = "ProfileType";
			this.ProfileType.Size = new System.Drawing.Size(100, 13);
			this.ProfileType.TabIndex = 3;
			this.ProfileType.Text = "Default (Read Only)";
			// 
			// label13
			// 
			this.label13.AutoSize = true;
			this.label13.Location = new System.Drawing.Point(16, 64);
			this.label13.Name = "label13";
			this.label13.Size = new System.Drawing.Size(63, 13);
			this.label13.TabIndex = 2;
			this.label13.Text = "Profile Type";
			// 
			// ProfileName
			// 
			this.ProfileName.Location = new System.Drawing.Point(108, 28);
			this.ProfileName.Name = "ProfileName";
			this.ProfileName.Size = new System.Drawing.Size(120, 20);
			this.ProfileName.TabIndex = 1;
			// 
			// label12
			// 
			this.label12.AutoSize = true;
			this.label12.Location = new System.Drawing.Point(16, 28);
			this.label12.Name = "label12";
			this.label12.Size = new System.Drawing.Size(67, 13);
			this.label12.TabIndex = 0;
			this.label12.Text = "Profile Name";
			// 
			// STPage
			// 
			this.STPage.Controls.Add(this.STSelectLeads);
			this.STPage.Controls.Add(this.groupBox3);
			this.STPage.Controls.Add(this.groupBox2);
			this.STPage.Controls.Add(this.groupBox1);
			this.STPage.Location = new System.Drawing.Point(4, 22);
			this.STPage.Name = "STPage";
			this.STPage.Size = new System.Drawing.Size(476, 382);
			this.STPage.TabIndex = 0;
			this.STPage.Text = "ST";
			// 
			// STSelectLeads
			// 
			this.STSelectLeads.Location = new System.Drawing.Point(24, 292);
			this.STSelectLeads.Name = "STSelectLeads";
			this.STSelectLeads.Size = new System.Drawing.Size(112, 23);
			this.STSelectLeads.TabIndex = 3;
			this.STSelectLeads.Text = "Select ST Leads";
			this.STSelectLeads.Click += new System.EventHandler(this.STSelectLeads_Click);
			// 
			// groupBox3
			// 
			this.groupBox3.Controls.Add(this.STUserDefinedIntvl);
			this.groupBox3.Controls.Add(this.STUserDefinedIntvlUnit);
			this.groupBox3.Controls.Add(this.STUserDefinedIntvlLabel);
			this.groupBox3.Controls.Add(this.STRadioUserDefined);
			this.groupBox3.Controls.Add(this.STRadioHRVar);
			this.groupBox3.Controls.Add(this.STRadioJ80msec);
			this.groupBox3.Controls.Add(this.STRadioJ60msec);
			this.groupBox3.Location = new System.Drawing.Point(186, 16);
			this.groupBox3.Name = "groupBox3";
			this.groupBox3.Size = new System.Drawing.Size(240, 188);
			this.groupBox3.TabIndex = 2;
			this.groupBox3.TabStop = false;
			this.groupBox3.Text = "ST Measurement Point";
			// 
			// STUserDefinedIntvl
			// 
			this.STUserDefinedIntvl.AllowEmpty = false;
			this.STUserDefinedIntvl.DecimalOnly = false;
			this.STUserDefinedIntvl.DigitOnly = true;
			this.STUserDefinedIntvl.Location = new System.Drawing.Point(148, 124);
			this.STUserDefinedIntvl.Name = "STUserDefinedIntvl";
			this.STUserDefinedIntvl.RangeFloatMax = 0;
			this.STUserDefinedIntvl.RangeFloatMin = 0;
			this.STUserDefinedIntvl.RangeIntMax = 0;
			this.STUserDefinedIntvl.RangeIntMin = 0;
			this.STUserDefinedIntvl.RangeTimeSpanMax = System.TimeSpan.Parse("00:00:00");
			this.STUserDefinedIntvl.RangeTimeSpanMin = System.TimeSpan.Parse("00:00:00");
			this.STUserDefinedIntvl.Size = new System.Drawing.Size(40, 20);
			this.STUserDefinedIntvl.TabIndex = 5;
			this.STUserDefinedIntvl.Text = "40";
			this.STUserDefinedIntvl.TimeSpanOnly = false;
			// 
			// STUserDefinedIntvlUnit
			// 
			this.STUserDefinedIntvlUnit.Location = new System.Drawing.Point(188, 124);
			this.STUserDefinedIntvlUnit.Name = "STUserDefinedIntvlUnit";
			this.STUserDefinedIntvlUnit.Size = new System.Drawing.Size(36, 16);
			this.STUserDefinedIntvlUnit.TabIndex = 6;
			this.STUserDefinedIntvlUnit.Text = "msec";
			// 
			// STUserDefinedIntvlLabel
			// 
			this.STUserDefinedIntvlLabel.Location = new System.Drawing.Point(32, 124);
			this.STUserDefinedIntvlLabel.Name = "STUserDefinedIntvlLabel";
			this.STUserDefinedIntvlLabel.Size = new System.Drawing.Size(116, 28);
			this.STUserDefinedIntvlLabel.TabIndex = 4;
			this.STUserDefinedIntvlLabel.Text = "User Defined Interval (0 - 120 msec)";
			// 
			// STRadioUserDefined
			// 
			this.STRadioUserDefined.Location = new System.Drawing.Point(16, 100);
			this.STRadioUserDefined.Name = "STRadioUserDefined";
			this.STRadioUserDefined.Size = new System.Drawing.Size(116, 16);
			this.STRadioUserDefined.TabIndex = 3;
			this.STRadioUserDefined.TabStop = true;
			this.STRadioUserDefined.Text = "J + User Defined";
			this.STRadioUserDefined.CheckedChanged += new System.EventHandler(this.STRadioBtn_CheckedChanged);
			// 
			// STRadioHRVar
			// 
			this.STRadioHRVar.Location = new System.Drawing.Point(16, 76);
			this.STRadioHRVar.Name = "STRadioHRVar";
			this.STRadioHRVar.Size = new System.Drawing.Size(104, 16);
			this.STRadioHRVar.TabIndex = 2;
			this.STRadioHRVar.TabStop = true;
			this.STRadioHRVar.Text = "J + HR Variable";
			this.STRadioHRVar.CheckedChanged += new System.EventHandler(this.STRadioBtn_CheckedChanged);
			// 
			// STRadioJ80msec
			// 
			this.STRadioJ80msec.Location = new System.Drawing.Point(16, 52);
			this.STRadioJ80msec.Name = "STRadioJ80msec";
			this.STRadioJ80msec.Size = new System.Drawing.Size(104, 16);
			this.STRadioJ80msec.TabIndex = 1;
			this.STRadioJ80msec.TabStop = true;
			this.STRadioJ80msec.Text = "J + 80 msec";
			this.STRadioJ80msec.CheckedChanged += new System.EventHandler(this.STRadioBtn_CheckedChanged);
			// 
			// STRadioJ60msec
			// 
			this.STRadioJ60msec.Location = new System.Drawing.Point(16, 28);
			this.STRadioJ60msec.Name = "STRadioJ60msec";
			this.STRadioJ60msec.Size = new System.Drawing.Size(104, 16);
			this.STRadioJ60msec.TabIndex = 0;
			this.STRadioJ60msec.TabStop = true;
			this.STRadioJ60msec.Text = "J + 60 msec";
			this.STRadioJ60msec.CheckedChanged += new System.EventHandler(this.STRadioBtn_CheckedChanged);
			// 
			// groupBox2
			// 
			this.groupBox2.Controls.Add(this.STMmSecRadio);
			this.groupBox2.Controls.Add(this.STMvSecRadio);
			this.groupBox2.Location = new System.Drawing.Point(24, 140);
			this.groupBox2.Name = "groupBox2";
			this.groupBox2.Size = new System.Drawing.Size(116, 88);
			this.groupBox2.TabIndex = 1;
			this.groupBox2.TabStop = false;
			this.groupBox2.Text = "ST Slope Units";
			// 
			// STMmSecRadio
			// 
			this.STMmSecRadio.Location = new System.Drawing.Point(16, 56);
			this.STMmSecRadio.Name = "STMmSecRadio";
			this.STMmSecRadio.Size = new System.Drawing.Size(80, 16);
			this.STMmSecRadio.TabIndex = 1;
			this.STMmSecRadio.TabStop = true;
			this.STMmSecRadio.Text = "mm/sec";
			// 
			// STMvSecRadio
			// 
			this.STMvSecRadio.Location = new System.Drawing.Point(16, 28);
			this.STMvSecRadio.Name = "STMvSecRadio";
			this.STMvSecRadio.Size = new System.Drawing.Size(80, 16);
			this.STMvSecRadio.TabIndex = 0;
			this.STMvSecRadio.TabStop = true;
			this.STMvSecRadio.Text = "mv/sec";
			// 
			// groupBox1
			// 
			this.groupBox1.Controls.Add(this.STMvRadio);
			this.groupBox1.Controls.Add(this.STMmRadio);
			this.groupBox1.Location = new System.Drawing.Point(24, 16);
			this.groupBox1.Name = "groupBox1";
			this.groupBox1.Size = new System.Drawing.Size(116, 88);
			this.groupBox1.TabIndex = 0;
			this.groupBox1.TabStop = false;
			this.groupBox1.Text = "ST Level Units";
			// 
			// STMvRadio
			// 
			this.STMvRadio.Location = new System.Drawing.Point(16, 56);
			this.STMvRadio.Name = "STMvRadio";
			this.STMvRadio.Size = new System.Drawing.Size(80, 16);
			this.STMvRadio.TabIndex = 1;
			this.STMvRadio.TabStop = true;
			this.STMvRadio.Text = "millivolts";
			// 
			// STMmRadio
			// 
			this.STMmRadio.Location = new System.Drawing.Point(16, 28);
			this.STMmRadio.Name = "STMmRadio";
			this.STMmRadio.Size = new System.Drawing.Size(80, 16);
			this.STMmRadio.TabIndex = 0;
			this.STMmRadio.TabStop = true;
			this.STMmRadio.Text = "millimeters";
			// 
			// PreExercisePage
			// 
			this.PreExercisePage.Controls.Add(this.DeleteStageButton);
			this.PreExercisePage.Controls.Add(this.EditStageButton);
			this.PreExercisePage.Controls.Add(this.AddStageButton);
			this.PreExercisePage.Controls.Add(this.StageListView); 
			this.PreExercisePage.Location = new System.Drawing.Point(4, 22);
			this.PreExercisePage.Name = "PreExercisePage";
			this.PreExercisePage.Size = new System.Drawing.Size(476, 382);
			this.PreExercisePage.TabIndex = 6;
			this.PreExercisePage.Text = "Pre-Exercise";
			// 
			// DeleteStageButton
			// 
			this.DeleteStageButton.Location = new System.Drawing.Point(335, 253);
			this.DeleteStageButton.Name = "DeleteStageButton";
			this.DeleteStageButton.Size = new System.Drawing.Size(75, 23);
			this.DeleteStageButton.TabIndex = 3;
			this.DeleteStageButton.Text = "Delete";
			this.DeleteStageButton.Click += new System.EventHandler(this.DeleteStageButton_Click);
			// 
			// EditStageButton
			// 
			this.EditStageButton.Location = new System.Drawing.Point(189, 253);
			this.EditStageButton.Name = "EditStageButton";
			this.EditStageButton.Size = new System.Drawing.Size(75, 23);
			this.EditStageButton.TabIndex = 2;
			this.EditStageButton.Text = "Edit";
			this.EditStageButton.Click += new System.EventHandler(this.EditStageButton_Click);
			// 
			// AddStageButton
			// 
			this.AddStageButton.Location = new System.Drawing.Point(50, 253);
			this.AddStageButton.Name = "AddStageButton";
			this.AddStageButton.Size = new System.Drawing.Size(75, 23);
			this.AddStageButton.TabIndex = 1;
			this.AddStageButton.Text = "Add";
			this.AddStageButton.Click += new System.EventHandler(this.AddStageButton_Click);
			// 
			// StageListView
			// 
			this.StageListView.Columns.AddRange(new System.Windows.Forms.ColumnHeader[] {
			this.StageName,
			this.PrintRhythmStrip,
			this.BPPrompt,
			this.UserPrompt});
			this.StageListView.FullRowSelect = true;
			this.StageListView.HideSelection = false;
			this.StageListView.Location = new System.Drawing.Point(12, 16);
			this.StageListView.MultiSelect = false;
			this.StageListView.Name = "StageListView";
			this.StageListView.Size = new System.Drawing.Size(448, 200);
			this.StageListView.TabIndex = 0;
			this.StageListView.UseCompatibleStateImageBehavior = false;
			this.StageListView.View = System.Windows.Forms.View.Details;
			this.StageListView.DoubleClick += new System.EventHandler(this.StageListView_DoubleClick);
			// 
			// StageName
			// 
			this.StageName.Text = "Stage Name";
			this.StageName.Width = 75;
			// 
			// PrintRhythmStrip
			// 
			this.PrintRhythmStrip.Text = "Rhythm Strip?";
			this.PrintRhythmStrip.Width = 82;
			// 
			// BPPrompt
			// 
			this.BPPrompt.Text = "BP Prompt?";
			this.BPPrompt.Width = 75;
			// 
			// UserPrompt
			// 
			this.UserPrompt.Text = "User Prompt";
			this.UserPrompt.Width = 212;
			// 
			// ExercisePage
			// 
			this.ExercisePage.Controls.Add(this.ExercisePrintPeakRhythmStrip);
			this.ExercisePage.Controls.Add(this.groupBox15);
			this.ExercisePage.Controls.Add(this.groupBox14);
			this.ExercisePage.Controls.Add(this.ExerciseStageList);
			this.ExercisePage.Controls.Add(this.ExerciseProtocolCombo);
			this.ExercisePage.Controls.Add(this.label16);
			this.ExercisePage.Location = new System.Drawing.Point(4, 22);
			this.ExercisePage.Name = "ExercisePage";
			this.ExercisePage.Size = new System.Drawing.Size(476, 382);
			this.ExercisePage.TabIndex = 7;
			this.ExercisePage.Text = "Exercise";
			// 
			// ExercisePrintPeakRhythmStrip
			// 
			this.ExercisePrintPeakRhythmStrip.AutoSize = true;
			this.ExercisePrintPeakRhythmStrip.Location = new System.Drawing.Point(20, 320);
			this.ExercisePrintPeakRhythmStrip.Name = "ExercisePrintPeakRhythmStrip";
			this.ExercisePrintPeakRhythmStrip.Size = new System.Drawing.Size(142, 17);
			this.ExercisePrintPeakRhythmStrip.TabIndex = 5;
			this.ExercisePrintPeakRhythmStrip.Text = "Print Peak Exercise Strip";
			this.ExercisePrintPeakRhythmStrip.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
			this.ExercisePrintPeakRhythmStrip.UseVisualStyleBackColor = true;
			// 
			// groupBox15
			// 
			this.groupBox15.Controls.Add(this.ExerciseBpRptIntvlUnit);
			this.groupBox15.Controls.Add(this.ExerciseBpRptIntvlLabel);
			this.groupBox15.Controls.Add(this.ExerciseBpFirstPromptUnit);
			this.groupBox15.Controls.Add(this.ExerciseBpFirstPromptLabel);
			this.groupBox15.Controls.Add(this.ExerciseBPEntryEnable);
			this.groupBox15.Controls.Add(this.ExerciseBPEntryMakeBtn);
			this.groupBox15.Controls.Add(this.ExerciseBpFirstPromptTime);
			this.groupBox15.Controls.Add(this.ExerciseBpRptIntvlTime);
			this.groupBox15.Location = new System.Drawing.Point(208, 200);
			this.groupBox15.Name = "groupBox15";
			this.groupBox15.Size = new System.Drawing.Size(220, 112);
			this.groupBox15.TabIndex = 4;
			this.groupBox15.TabStop = false;
			this.groupBox15.Text = "BP Entry";
			// 
			// ExerciseBpRptIntvlUnit
			// 
			this.ExerciseBpRptIntvlUnit.Location = new System.Drawing.Point(144, 76);
			this.ExerciseBpRptIntvlUnit.Name = "ExerciseBpRptIntvlUnit";
			this.ExerciseBpRptIntvlUnit.Size = new System.Drawing.Size(48, 16);
			this.ExerciseBpRptIntvlUnit.TabIndex = 6;
			this.ExerciseBpRptIntvlUnit.Text = "(mm:ss)";
			// 
			// ExerciseBpRptIntvlLabel
			// 
			this.ExerciseBpRptIntvlLabel.AutoSize = true;
			this.ExerciseBpRptIntvlLabel.Location = new System.Drawing.Point(12, 76);
			this.ExerciseBpRptIntvlLabel.Name = "ExerciseBpRptIntvlLabel";
			this.ExerciseBpRptIntvlLabel.Size = new System.Drawing.Size(80, 13);
			this.ExerciseBpRptIntvlLabel.TabIndex = 4;
			this.ExerciseBpRptIntvlLabel.Text = "Repeat Interval";
			// 
			// ExerciseBpFirstPromptUnit
			// 
			this.ExerciseBpFirstPromptUnit.Location = new System.Drawing.Point(144, 48);
			this.ExerciseBpFirstPromptUnit.Name = "ExerciseBpFirstPromptUnit";
			this.ExerciseBpFirstPromptUnit.Size = new System.Drawing.Size(48, 16);
			this.ExerciseBpFirstPromptUnit.TabIndex = 3;
			this.ExerciseBpFirstPromptUnit.Text = "(mm:ss)";
			// 
			// ExerciseBpFirstPromptLabel
			// 
			this.ExerciseBpFirstPromptLabel.AutoSize = true;
			this.ExerciseBpFirstPromptLabel.Location = new System.Drawing.Point(12, 52);
			this.ExerciseBpFirstPromptLabel.Name = "ExerciseBpFirstPromptLabel";
			this.ExerciseBpFirstPromptLabel.Size = new System.Drawing.Size(62, 13);
			this.ExerciseBpFirstPromptLabel.TabIndex = 1;
			this.ExerciseBpFirstPromptLabel.Text = "First Prompt";
			// 
			// ExerciseBPEntryEnable
			// 
			this.ExerciseBPEntryEnable.Location = new System.Drawing.Point(12, 20);
			this.ExerciseBPEntryEnable.Name = "ExerciseBPEntryEnable";
			this.ExerciseBPEntryEnable.Size = new System.Drawing.Size(60, 16);
			this.ExerciseBPEntryEnable.TabIndex = 0;
			this.ExerciseBPEntryEnable.Text = "Enable";
			this.ExerciseBPEntryEnable.CheckedChanged += new System.EventHandler(this.ExerciseBPEntryEnable_CheckedChanged);
			// 
			// ExerciseBpFirstPromptTime
			// 
			this.ExerciseBpFirstPromptTime.AllowEmpty = false;
			this.ExerciseBpFirstPromptTime.DecimalOnly = false;
			this.ExerciseBpFirstPromptTime.DigitOnly = false;
			this.ExerciseBpFirstPromptTime.Location = new System.Drawing.Point(100, 48);
			this.ExerciseBpFirstPromptTime.Name = "ExerciseBpFirstPromptTime";
			this.ExerciseBpFirstPromptTime.RangeFloatMax = 0;
			this.ExerciseBpFirstPromptTime.RangeFloatMin = 0;
			this.ExerciseBpFirstPromptTime.RangeIntMax = 0;
			this.ExerciseBpFirstPromptTime.RangeIntMin = 0;
			this.ExerciseBpFirstPromptTime.RangeTimeSpanMax = System.TimeSpan.Parse("01:39:59");
			this.ExerciseBpFirstPromptTime.RangeTimeSpanMin = System.TimeSpan.Parse("00:00:00");
			this.ExerciseBpFirstPromptTime.Size = new System.Drawing.Size(40, 20);
			this.ExerciseBpFirstPromptTime.TabIndex = 2;
			this.ExerciseBpFirstPromptTime.Text = "02:50";
			this.ExerciseBpFirstPromptTime.TimeSpanOnly = true;
			// 
			// ExerciseBpRptIntvlTime
			// 
			this.ExerciseBpRptIntvlTime.AllowEmpty = true;
			this.ExerciseBpRptIntvlTime.DecimalOnly = false;
			this.ExerciseBpRptIntvlTime.DigitOnly = false;
			this.ExerciseBpRptIntvlTime.Location = new System.Drawing.Point(100, 72);
			this.ExerciseBpRptIntvlTime.Name = "ExerciseBpRptIntvlTime";
			this.ExerciseBpRptIntvlTime.RangeFloatMax = 0;
			this.ExerciseBpRptIntvlTime.RangeFloatMin = 0;
			this.ExerciseBpRptIntvlTime.RangeIntMax = 0;
			this.ExerciseBpRptIntvlTime.RangeIntMin = 0;
			this.ExerciseBpRptIntvlTime.RangeTimeSpanMax = System.TimeSpan.Parse("01:39:59");
			this.ExerciseBpRptIntvlTime.RangeTimeSpanMin = System.TimeSpan.Parse("00:00:00");
			this.ExerciseBpRptIntvlTime.Size = new System.Drawing.Size(40, 20);
			this.ExerciseBpRptIntvlTime.TabIndex = 5;
			this.ExerciseBpRptIntvlTime.Text = "00:00";
			this.ExerciseBpRptIntvlTime.TimeSpanOnly = true;
			// 
			// ExerciseBPEntryMakeBtn
			// 
			this.ExerciseBPEntryMakeBtn.Location = new System.Drawing.Point(80, 16);
			this.ExerciseBPEntryMakeBtn.Name = "ExerciseBPEntryMakeBtn";
			this.ExerciseBPEntryMakeBtn.Size = new System.Drawing.Size(108, 20);
			this.ExerciseBPEntryMakeBtn.TabIndex = 7;
			this.ExerciseBPEntryMakeBtn.Text = "Make All Like This";
			this.ExerciseBPEntryMakeBtn.Click += new System.EventHandler(this.ExerciseBPEntryMakeBtn_Click);
			// 
			// groupBox14
			// 
			this.groupBox14.Controls.Add(this.ExerciseRhythmFirstStripTime);
			this.groupBox14.Controls.Add(this.ExerciseRhythmStripsMakeBtn);
			this.groupBox14.Controls.Add(this.ExerciseRhythmRptIntvlUnit);
			this.groupBox14.Controls.Add(this.ExerciseRhythmFirstStripTimeUnit);
			this.groupBox14.Controls.Add(this.ExerciseRhythmPrintStrip);
			this.groupBox14.Controls.Add(this.ExerciseRhythmRptIntvlLabel);
			this.groupBox14.Controls.Add(this.ExerciseRhythmFirstStripTimeLabel);
			this.groupBox14.Controls.Add(this.ExerciseRhythmStripsEnable);
			this.groupBox14.Controls.Add(this.ExerciseRhythmRepIntvlTime);
			this.groupBox14.Location = new System.Drawing.Point(208, 40);
			this.groupBox14.Name = "groupBox14";
			this.groupBox14.Size = new System.Drawing.Size(220, 140);
			this.groupBox14.TabIndex = 3;
			this.groupBox14.TabStop = false;
			this.groupBox14.Text = "Rhythm Strips";
			// 
			// ExerciseRhythmFirstStripTime
			// 
			this.ExerciseRhythmFirstStripTime.AllowEmpty = false;
			this.ExerciseRhythmFirstStripTime.DecimalOnly = false;
			this.ExerciseRhythmFirstStripTime.DigitOnly = false;
			this.ExerciseRhythmFirstStripTime.Location = new System.Drawing.Point(96, 53);
			this.ExerciseRhythmFirstStripTime.Name = "ExerciseRhythmFirstStripTime";
			this.ExerciseRhythmFirstStripTime.RangeFloatMax = 0;
			this.ExerciseRhythmFirstStripTime.RangeFloatMin = 0;
			this.ExerciseRhythmFirstStripTime.RangeIntMax = 0;
			this.ExerciseRhythmFirstStripTime.RangeIntMin = 0;
			this.ExerciseRhythmFirstStripTime.RangeTimeSpanMax = System.TimeSpan.Parse("01:39:59");
			this.ExerciseRhythmFirstStripTime.RangeTimeSpanMin = System.TimeSpan.Parse("00:00:00");
			this.ExerciseRhythmFirstStripTime.Size = new System.Drawing.Size(40, 20);
			this.ExerciseRhythmFirstStripTime.TabIndex = 2;
			this.ExerciseRhythmFirstStripTime.Text = "02:50";
			this.ExerciseRhythmFirstStripTime.TimeSpanOnly = true;
			// 
			// ExerciseRhythmStripsMakeBtn
			// 
			this.ExerciseRhythmStripsMakeBtn.Location = new System.Drawing.Point(80, 20);
			this.ExerciseRhythmStripsMakeBtn.Name = "ExerciseRhythmStripsMakeBtn";
			this.ExerciseRhythmStripsMakeBtn.Size = new System.Drawing.Size(108, 20);
			this.ExerciseRhythmStripsMakeBtn.TabIndex = 8;
			this.ExerciseRhythmStripsMakeBtn.Text = "Make All Like This";
			this.ExerciseRhythmStripsMakeBtn.Click += new System.EventHandler(this.ExerciseRhythmStripsMakeBtn_Click);
			// 
			// ExerciseRhythmRptIntvlUnit
			// 
			this.ExerciseRhythmRptIntvlUnit.Location = new System.Drawing.Point(140, 85);
			this.ExerciseRhythmRptIntvlUnit.Name = "ExerciseRhythmRptIntvlUnit";
			this.ExerciseRhythmRptIntvlUnit.Size = new System.Drawing.Size(48, 16);
			this.ExerciseRhythmRptIntvlUnit.TabIndex = 6;
			this.ExerciseRhythmRptIntvlUnit.Text = "(mm:ss)";
			// 
			// ExerciseRhythmFirstStripTimeUnit
			// 
			this.ExerciseRhythmFirstStripTimeUnit.Location = new System.Drawing.Point(140, 57);
			this.ExerciseRhythmFirstStripTimeUnit.Name = "ExerciseRhythmFirstStripTimeUnit";
			this.ExerciseRhythmFirstStripTimeUnit.Size = new System.Drawing.Size(48, 16);
			this.ExerciseRhythmFirstStripTimeUnit.TabIndex = 3;
			this.ExerciseRhythmFirstStripTimeUnit.Text = "(mm:ss)";
			// 
			// ExerciseRhythmPrintStrip
			// 
			this.ExerciseRhythmPrintStrip.Location = new System.Drawing.Point(12, 105);
			this.ExerciseRhythmPrintStrip.Name = "ExerciseRhythmPrintStrip";
			this.ExerciseRhythmPrintStrip.Size = new System.Drawing.Size(80, 20);
			this.ExerciseRhythmPrintStrip.TabIndex = 7;
			this.ExerciseRhythmPrintStrip.Text = "Print Strip";
			// 
			// ExerciseRhythmRptIntvlLabel
			// 
			this.ExerciseRhythmRptIntvlLabel.AutoSize = true;
			this.ExerciseRhythmRptIntvlLabel.Location = new System.Drawing.Point(12, 81);
			this.ExerciseRhythmRptIntvlLabel.Name = "ExerciseRhythmRptIntvlLabel";
			this.ExerciseRhythmRptIntvlLabel.Size = new System.Drawing.Size(80, 13);
			this.ExerciseRhythmRptIntvlLabel.TabIndex = 4;
			this.ExerciseRhythmRptIntvlLabel.Text = "Repeat Interval";
			// 
			// ExerciseRhythmFirstStripTimeLabel
			// 
			this.ExerciseRhythmFirstStripTimeLabel.AutoSize = true;
			this.ExerciseRhythmFirstStripTimeLabel.Location = new System.Drawing.Point(12, 57);
			this.ExerciseRhythmFirstStripTimeLabel.Name = "ExerciseRhythmFirstStripTimeLabel";
			this.ExerciseRhythmFirstStripTimeLabel.Size = new System.Drawing.Size(76, 13);
			this.ExerciseRhythmFirstStripTimeLabel.TabIndex = 1;
			this.ExerciseRhythmFirstStripTimeLabel.Text = "First Strip Time";
			// 
			// ExerciseRhythmStripsEnable
			// 
			this.ExerciseRhythmStripsEnable.Location = new System.Drawing.Point(12, 24);
			this.ExerciseRhythmStripsEnable.Name = "ExerciseRhythmStripsEnable";
			this.ExerciseRhythmStripsEnable.Size = new System.Drawing.Size(60, 16);
			this.ExerciseRhythmStripsEnable.TabIndex = 0;
			this.ExerciseRhythmStripsEnable.Text = "Enable";
			this.ExerciseRhythmStripsEnable.CheckedChanged += new System.EventHandler(this.ExerciseRhythmStripsEnable_CheckedChanged);
			// 
			// ExerciseRhythmRepIntvlTime
			// 
			this.ExerciseRhythmRepIntvlTime.AllowEmpty = true;
			this.ExerciseRhythmRepIntvlTime.DecimalOnly = false;
			this.ExerciseRhythmRepIntvlTime.DigitOnly = false;
			this.ExerciseRhythmRepIntvlTime.Location = new System.Drawing.Point(96, 81);
			this.ExerciseRhythmRepIntvlTime.Name = "ExerciseRhythmRepIntvlTime";
			this.ExerciseRhythmRepIntvlTime.RangeFloatMax = 0;
			this.ExerciseRhythmRepIntvlTime.RangeFloatMin = 0;
			this.ExerciseRhythmRepIntvlTime.RangeIntMax = 0;
			this.ExerciseRhythmRepIntvlTime.RangeIntMin = 0;
			this.ExerciseRhythmRepIntvlTime.RangeTimeSpanMax = System.TimeSpan.Parse("01:39:59");
			this.ExerciseRhythmRepIntvlTime.RangeTimeSpanMin = System.TimeSpan.Parse("00:00:00");
			this.ExerciseRhythmRepIntvlTime.Size = new System.Drawing.Size(40, 20);
			this.ExerciseRhythmRepIntvlTime.TabIndex = 5;
			this.ExerciseRhythmRepIntvlTime.Text = "00:00";
			this.ExerciseRhythmRepIntvlTime.TimeSpanOnly = true;
			// 
			// ExerciseStageList
			// 
			this.ExerciseStageList.Columns.AddRange(new System.Windows.Forms.ColumnHeader[] {
			this.StageNumber,
			this.StageTime});
			this.ExerciseStageList.FullRowSelect = true;
			this.ExerciseStageList.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable;
			this.ExerciseStageList.HideSelection = false;
			this.ExerciseStageList.Items.AddRange(new System.Windows.Forms.ListViewItem[] {
			ListViewItem1,
			ListViewItem2,
			ListViewItem3});
			this.ExerciseStageList.Location = new System.Drawing.Point(20, 46);
			this.ExerciseStageList.MultiSelect = false;
			this.ExerciseStageList.Name = "ExerciseStageList";
			this.ExerciseStageList.Size = new System.Drawing.Size(160, 265);
			this.ExerciseStageList.TabIndex = 2;
			this.ExerciseStageList.UseCompatibleStateImageBehavior = false;
			this.ExerciseStageList.View = System.Windows.Forms.View.Details;
			this.ExerciseStageList.SelectedIndexChanged += new System.EventHandler(this.ExerciseStageList_SelectedIndexChanged);
			// 
			// StageNumber
			// 
			this.StageNumber.Text = "Stage";
			// 
			// StageTime
			// 
			this.StageTime.Text = "Stage Time";
			this.StageTime.Width = 96;
			// 
			// ExerciseProtocolCombo
			// 
			this.ExerciseProtocolCombo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
			this.ExerciseProtocolCombo.Location = new System.Drawing.Point(124, 12);
			this.ExerciseProtocolCombo.Name = "ExerciseProtocolCombo";
			this.ExerciseProtocolCombo.Size = new System.Drawing.Size(156, 21);
			this.ExerciseProtocolCombo.TabIndex = 1;
			this.ExerciseProtocolCombo.SelectionChangeCommitted += new System.EventHandler(this.ExerciseProtocolCombo_SelectionChangeCommitted);
			// 
			// label16
			// 
			this.label16.Location = new System.Drawing.Point(16, 14);
			this.label16.Name = "label16";
			this.label16.Size = new System.Drawing.Size(100, 16);
			this.label16.TabIndex = 0;
			this.label16.Text = "Exercise Protocol";
			// 
			// RecoveryPage
			// 
			this.RecoveryPage.Controls.Add(this.StopTreadmillGroup);
			this.RecoveryPage.Controls.Add(this.RecoveryPrintEndRhythmStrip);
			this.RecoveryPage.Controls.Add(this.groupBox17);
			this.RecoveryPage.Controls.Add(this.label30);
			this.RecoveryPage.Controls.Add(this.label29);
			this.RecoveryPage.Controls.Add(this.groupBox16);
			this.RecoveryPage.Controls.Add(this.RecoveryTimePhase);
			this.RecoveryPage.Controls.Add(this.RecoveryPhaseDuration);
			this.RecoveryPage.Location = new System.Drawing.Point(4, 22);
			this.RecoveryPage.Name = "RecoveryPage";
			this.RecoveryPage.Size = new System.Drawing.Size(476, 382);
			this.RecoveryPage.TabIndex = 8;
			this.RecoveryPage.Text = "Recovery";
			// 
			// StopTreadmillGroup
			// 
			this.StopTreadmillGroup.Controls.Add(this.RecoveryStopBelt);
			this.StopTreadmillGroup.Controls.Add(this.AddGradualStopStepBelow);
			this.StopTreadmillGroup.Controls.Add(this.DeleteGradualStopStep);
			this.StopTreadmillGroup.Controls.Add(this.EditGradualStopStep);
			this.StopTreadmillGroup.Controls.Add(this.AddGradualStopStepAbove);
			this.StopTreadmillGroup.Controls.Add(this.GradualStopList);
			this.StopTreadmillGroup.Controls.Add(this.RecoveryGradualStop);
			this.StopTreadmillGroup.Controls.Add(this.RecoveryCoolDownGroup);
			this.StopTreadmillGroup.Controls.Add(this.RecoveryRegularStop);
			this.StopTreadmillGroup.Location = new System.Drawing.Point(8, 172);
			this.StopTreadmillGroup.Name = "StopTreadmillGroup";
			this.StopTreadmillGroup.Size = new System.Drawing.Size(456, 202);
			this.StopTreadmillGroup.TabIndex = 7;
			this.StopTreadmillGroup.TabStop = false;
			this.StopTreadmillGroup.Text = "Stop Treadmill";
			// 
			// RecoveryStopBelt
			// 
			this.RecoveryStopBelt.AutoSize = true;
			this.RecoveryStopBelt.Location = new System.Drawing.Point(10, 18);
			this.RecoveryStopBelt.Name = "RecoveryStopBelt";
			this.RecoveryStopBelt.Size = new System.Drawing.Size(68, 17);
			this.RecoveryStopBelt.TabIndex = 0;
			this.RecoveryStopBelt.TabStop = true;
			this.RecoveryStopBelt.Text = "Stop Belt";
			this.RecoveryStopBelt.UseVisualStyleBackColor = true;
			// 
			// AddGradualStopStepBelow
			// 
			this.AddGradualStopStepBelow.Location = new System.Drawing.Point(84, 168);
			this.AddGradualStopStepBelow.Name = "AddGradualStopStepBelow";
			this.AddGradualStopStepBelow.Size = new System.Drawing.Size(68, 23);
			this.AddGradualStopStepBelow.TabIndex = 4;
			this.AddGradualStopStepBelow.Text = "Add Below";
			this.AddGradualStopStepBelow.UseVisualStyleBackColor = true;
			this.AddGradualStopStepBelow.Click += new System.EventHandler(this.AddGradualStopStep_Click);
			// 
			// DeleteGradualStopStep
			// 
			this.DeleteGradualStopStep.Location = new System.Drawing.Point(223, 168);
			this.DeleteGradualStopStep.Name = "DeleteGradualStopStep";
			this.DeleteGradualStopStep.Size = new System.Drawing.Size(55, 23);
			this.DeleteGradualStopStep.TabIndex = 6;
			this.DeleteGradualStopStep.Text = "Delete";
			this.DeleteGradualStopStep.UseVisualStyleBackColor = true;
			this.DeleteGradualStopStep.Click += new System.EventHandler(this.DeleteGradualStopStep_Click);
			// 
			// EditGradualStopStep
			// 
			this.EditGradualStopStep.Location = new System.Drawing.Point(160, 168);
			this.EditGradualStopStep.Name = "EditGradualStopStep";
			this.EditGradualStopStep.Size = new System.Drawing.Size(56, 23);
			this.EditGradualStopStep.TabIndex = 5;
			this.EditGradualStopStep.Text = "Edit";
			this.EditGradualStopStep.UseVisualStyleBackColor = true;
			this.EditGradualStopStep.Click += new System.EventHandler(this.EditGradualStopStep_Click);
			// 
			// AddGradualStopStepAbove
			// 
			this.AddGradualStopStepAbove.Location = new System.Drawing.Point(10, 168);
			this.AddGradualStopStepAbove.Name = "AddGradualStopStepAbove";
			this.AddGradualStopStepAbove.Size = new System.Drawing.Size(68, 23);
			this.AddGradualStopStepAbove.TabIndex = 3;
			this.AddGradualStopStepAbove.Text = "Add Above";
			this.AddGradualStopStepAbove.UseVisualStyleBackColor = true;
			this.AddGradualStopStepAbove.Click += new System.EventHandler(this.AddGradualStopStep_Click);

			// 
			// GradualStopList
			// 
			this.GradualStopList.FullRowSelect = true;
			this.GradualStopList.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable;
			this.GradualStopList.Location = new System.Drawing.Point(10, 60);
			this.GradualStopList.MultiSelect = false;
			this.GradualStopList.Name = "GradualStopList";
			this.GradualStopList.Size = new System.Drawing.Size(268, 100);
			this.GradualStopList.TabIndex = 2;
			this.GradualStopList.UseCompatibleStateImageBehavior = false;
			this.GradualStopList.View = System.Windows.Forms.View.Details;
			this.GradualStopList.MouseDoubleClick += new System.Windows.Forms.MouseEventHandler(this.GradualStopList_MouseDoubleClick);
			this.GradualStopList.SelectedIndexChanged += new System.EventHandler(this.GradualStopList_SelectedIndexChanged);
			// 
			// RecoveryGradualStop
			// 
			this.RecoveryGradualStop.AutoSize = true;
			this.RecoveryGradualStop.Location = new System.Drawing.Point(10, 37);
			this.RecoveryGradualStop.Name = "RecoveryGradualStop";
			this.RecoveryGradualStop.Size = new System.Drawing.Size(87, 17);
			this.RecoveryGradualStop.TabIndex = 1;
			this.RecoveryGradualStop.TabStop = true;
			this.RecoveryGradualStop.Text = "Gradual Stop";
			this.RecoveryGradualStop.UseVisualStyleBackColor = true;
			this.RecoveryGradualStop.CheckedChanged += new System.EventHandler(this.RecoveryGradualStop_CheckedChanged);
			// 
			// RecoveryCoolDownGroup
			// 
			this.RecoveryCoolDownGroup.Controls.Add(this.RecoveryManualCoolDown);
			this.RecoveryCoolDownGroup.Controls.Add(this.RecoveryAutoCoolDown);
			this.RecoveryCoolDownGroup.Controls.Add(this.RecoveryCoolDownGradeUnit);
			this.RecoveryCoolDownGroup.Controls.Add(this.RecoveryCoolDownGradeLabel);
			this.RecoveryCoolDownGroup.Controls.Add(this.RecoveryCoolDownSpeedUnit);
			this.RecoveryCoolDownGroup.Controls.Add(this.RecoveryCoolDownSpeedLabel);
			this.RecoveryCoolDownGroup.Controls.Add(this.RecoveryCoolDownTimeUnit);
			this.RecoveryCoolDownGroup.Controls.Add(this.RecoveryCoolDownTimeLabel);
			this.RecoveryCoolDownGroup.Controls.Add(this.RecoveryCoolDownEnable);
			this.RecoveryCoolDownGroup.Controls.Add(this.RecoveryCoolDownTime);
			this.RecoveryCoolDownGroup.Controls.Add(this.RecoveryCoolDownSpeed);
			this.RecoveryCoolDownGroup.Controls.Add(this.RecoveryCoolDownGrade);
			this.RecoveryCoolDownGroup.Location = new System.Drawing.Point(292, 40);
			this.RecoveryCoolDownGroup.Name = "RecoveryCoolDownGroup";
			this.RecoveryCoolDownGroup.Size = new System.Drawing.Size(152, 152);
			this.RecoveryCoolDownGroup.TabIndex = 8;
			this.RecoveryCoolDownGroup.TabStop = false;
			this.RecoveryCoolDownGroup.Text = "Cool Down";
			// 
			// RecoveryManualCoolDown
			// 
			this.RecoveryManualCoolDown.AutoSize = true;
			this.RecoveryManualCoolDown.Location = new System.Drawing.Point(14, 56);
			this.RecoveryManualCoolDown.Name = "RecoveryManualCoolDown";
			this.RecoveryManualCoolDown.Size = new System.Drawing.Size(115, 17);
			this.RecoveryManualCoolDown.TabIndex = 2;
			this.RecoveryManualCoolDown.TabStop = true;
			this.RecoveryManualCoolDown.Text = "Manual Cool Down";
			this.RecoveryManualCoolDown.UseVisualStyleBackColor = true;
			// 
			// RecoveryAutoCoolDown
			// 
			this.RecoveryAutoCoolDown.AutoSize = true;
			this.RecoveryAutoCoolDown.Location = new System.Drawing.Point(14, 38);
			this.RecoveryAutoCoolDown.Name = "RecoveryAutoCoolDown";
			this.RecoveryAutoCoolDown.Size = new System.Drawing.Size(102, 17);
			this.RecoveryAutoCoolDown.TabIndex = 1;
			this.RecoveryAutoCoolDown.TabStop = true;
			this.RecoveryAutoCoolDown.Text = "Auto Cool Down";
			this.RecoveryAutoCoolDown.UseVisualStyleBackColor = true;
			this.RecoveryAutoCoolDown.CheckedChanged += new System.EventHandler(this.RecoveryAutoCoolDown_CheckedChanged);
			// 
			// RecoveryCoolDownGradeUnit
			// 
			this.RecoveryCoolDownGradeUnit.AutoSize = true;
			this.RecoveryCoolDownGradeUnit.Location = new System.Drawing.Point(110, 104);
			this.RecoveryCoolDownGradeUnit.Name = "RecoveryCoolDownGradeUnit";
			this.RecoveryCoolDownGradeUnit.Size = new System.Drawing.Size(21, 13);
			this.RecoveryCoolDownGradeUnit.TabIndex = 8;
			this.RecoveryCoolDownGradeUnit.Text = "(%)";
			// 
			// RecoveryCoolDownGradeLabel
			// 
			this.RecoveryCoolDownGradeLabel.AutoSize = true;
			this.RecoveryCoolDownGradeLabel.Location = new System.Drawing.Point(28, 104);
			this.RecoveryCoolDownGradeLabel.Name = "RecoveryCoolDownGradeLabel";
			this.RecoveryCoolDownGradeLabel.Size = new System.Drawing.Size(36, 13);
			this.RecoveryCoolDownGradeLabel.TabIndex = 6;
			this.RecoveryCoolDownGradeLabel.Text = "Grade";
			// 
			// RecoveryCoolDownSpeedUnit
			// 
			this.RecoveryCoolDownSpeedUnit.AutoSize = true;
			this.RecoveryCoolDownSpeedUnit.Location = new System.Drawing.Point(112, 80);
			this.RecoveryCoolDownSpeedUnit.Name = "RecoveryCoolDownSpeedUnit";
			this.RecoveryCoolDownSpeedUnit.Size = new System.Drawing.Size(33, 13);
			this.RecoveryCoolDownSpeedUnit.TabIndex = 5;
			this.RecoveryCoolDownSpeedUnit.Text = "(mph)";
			// 
			// RecoveryCoolDownSpeedLabel
			// 
			this.RecoveryCoolDownSpeedLabel.AutoSize = true;
			this.RecoveryCoolDownSpeedLabel.Location = new System.Drawing.Point(28, 80);
			this.RecoveryCoolDownSpeedLabel.Name = "RecoveryCoolDownSpeedLabel";
			this.RecoveryCoolDownSpeedLabel.Size = new System.Drawing.Size(38, 13);
			this.RecoveryCoolDownSpeedLabel.TabIndex = 3;
			this.RecoveryCoolDownSpeedLabel.Text = "Speed";
			// 
			// RecoveryCoolDownTimeUnit
			// 
			this.RecoveryCoolDownTimeUnit.Location = new System.Drawing.Point(90, 130);
			this.RecoveryCoolDownTimeUnit.Name = "RecoveryCoolDownTimeUnit";
			this.RecoveryCoolDownTimeUnit.Size = new System.Drawing.Size(48, 16);
			this.RecoveryCoolDownTimeUnit.TabIndex = 11;
			this.RecoveryCoolDownTimeUnit.Text = "(mm:ss)";
			// 
			// RecoveryCoolDownTimeLabel
			// 
			this.RecoveryCoolDownTimeLabel.AutoSize = true;
			this.RecoveryCoolDownTimeLabel.Location = new System.Drawing.Point(14, 130);
			this.RecoveryCoolDownTimeLabel.Name = "RecoveryCoolDownTimeLabel";
			this.RecoveryCoolDownTimeLabel.Size = new System.Drawing.Size(30, 13);
			this.RecoveryCoolDownTimeLabel.TabIndex = 9;
			this.RecoveryCoolDownTimeLabel.Text = "Time";
			// 
			// RecoveryCoolDownEnable
			// 
			this.RecoveryCoolDownEnable.Location = new System.Drawing.Point(12, 18);
			this.RecoveryCoolDownEnable.Name = "RecoveryCoolDownEnable";
			this.RecoveryCoolDownEnable.Size = new System.Drawing.Size(84, 16);
			this.RecoveryCoolDownEnable.TabIndex = 0;
			this.RecoveryCoolDownEnable.Text = "Enable";
			this.RecoveryCoolDownEnable.CheckedChanged += new System.EventHandler(this.RecoveryCoolDownEnable_CheckedChanged);
			// 
			// RecoveryCoolDownTime
			// 
			this.RecoveryCoolDownTime.AllowEmpty = false;
			this.RecoveryCoolDownTime.DecimalOnly = false;
			this.RecoveryCoolDownTime.DigitOnly = false;
			this.RecoveryCoolDownTime.Location = new System.Drawing.Point(48, 126);
			this.RecoveryCoolDownTime.Name = "RecoveryCoolDownTime";
			this.RecoveryCoolDownTime.RangeFloatMax = 0;
			this.RecoveryCoolDownTime.RangeFloatMin = 0;
			this.RecoveryCoolDownTime.RangeIntMax = 0;
			this.RecoveryCoolDownTime.RangeIntMin = 0;
			this.RecoveryCoolDownTime.RangeTimeSpanMax = System.TimeSpan.Parse("01:39:59");
			this.RecoveryCoolDownTime.RangeTimeSpanMin = System.TimeSpan.Parse("00:00:00");
			this.RecoveryCoolDownTime.Size = new System.Drawing.Size(40, 20);
			this.RecoveryCoolDownTime.TabIndex = 10;
			this.RecoveryCoolDownTime.Text = "02:00";
			this.RecoveryCoolDownTime.TimeSpanOnly = true;
			// 
			// RecoveryCoolDownSpeed
			// 
			this.RecoveryCoolDownSpeed.AllowEmpty = false;
			this.RecoveryCoolDownSpeed.DecimalOnly = true;
			this.RecoveryCoolDownSpeed.DigitOnly = false;
			this.RecoveryCoolDownSpeed.Location = new System.Drawing.Point(69, 76);
			this.RecoveryCoolDownSpeed.Name = "RecoveryCoolDownSpeed";
			this.RecoveryCoolDownSpeed.RangeFloatMax = 0;
			this.RecoveryCoolDownSpeed.RangeFloatMin = 0;
			this.RecoveryCoolDownSpeed.RangeIntMax = 0;
			this.RecoveryCoolDownSpeed.RangeIntMin = 0;
			this.RecoveryCoolDownSpeed.RangeTimeSpanMax = System.TimeSpan.Parse("00:00:00");
			this.RecoveryCoolDownSpeed.RangeTimeSpanMin = System.TimeSpan.Parse("00:00:00");
			this.RecoveryCoolDownSpeed.Size = new System.Drawing.Size(40, 20);
			this.RecoveryCoolDownSpeed.TabIndex = 4;
			this.RecoveryCoolDownSpeed.Text = "2.0";
			this.RecoveryCoolDownSpeed.TimeSpanOnly = false;
			// 
			// RecoveryCoolDownGrade
			// 
			this.RecoveryCoolDownGrade.AllowEmpty = false;
			this.RecoveryCoolDownGrade.DecimalOnly = true;
			this.RecoveryCoolDownGrade.DigitOnly = false;
			this.RecoveryCoolDownGrade.Location = new System.Drawing.Point(69, 100);
			this.RecoveryCoolDownGrade.Name = "RecoveryCoolDownGrade";
			this.RecoveryCoolDownGrade.RangeFloatMax = 10;
			this.RecoveryCoolDownGrade.RangeFloatMin = 0;
			this.RecoveryCoolDownGrade.RangeIntMax = 0;
			this.RecoveryCoolDownGrade.RangeIntMin = 0;
			this.RecoveryCoolDownGrade.RangeTimeSpanMax = System.TimeSpan.Parse("00:00:00");
			this.RecoveryCoolDownGrade.RangeTimeSpanMin = System.TimeSpan.Parse("00:00:00");
			this.RecoveryCoolDownGrade.Size = new System.Drawing.Size(40, 20);
			this.RecoveryCoolDownGrade.TabIndex = 7;
			this.RecoveryCoolDownGrade.Text = "2.0";
			this.RecoveryCoolDownGrade.TimeSpanOnly = false;
			// 
			// RecoveryRegularStop
			// 
			this.RecoveryRegularStop.AutoSize = true;
			this.RecoveryRegularStop.Location = new System.Drawing.Point(278, 18);
			this.RecoveryRegularStop.Name = "RecoveryRegularStop";
			this.RecoveryRegularStop.Size = new System.Drawing.Size(87, 17);
			this.RecoveryRegularStop.TabIndex = 7;
			this.RecoveryRegularStop.TabStop = true;
			this.RecoveryRegularStop.Text = "Regular Stop";
			this.RecoveryRegularStop.UseVisualStyleBackColor = true;
			this.RecoveryRegularStop.CheckedChanged += new System.EventHandler(this.RecoveryRegularStop_CheckedChanged);
			// 
			// RecoveryPrintEndRhythmStrip
			// 
			this.RecoveryPrintEndRhythmStrip.AutoSize = true;
			this.RecoveryPrintEndRhythmStrip.Location = new System.Drawing.Point(248, 146);
			this.RecoveryPrintEndRhythmStrip.Name = "RecoveryPrintEndRhythmStrip";
			this.RecoveryPrintEndRhythmStrip.Size = new System.Drawing.Size(154, 17);
			this.RecoveryPrintEndRhythmStrip.TabIndex = 6;
			this.RecoveryPrintEndRhythmStrip.Text = "Print End of Recovery Strip";
			this.RecoveryPrintEndRhythmStrip.UseVisualStyleBackColor = true;
			// 
			// groupBox17
			// 
			this.groupBox17.Controls.Add(this.RecoveryBpRptIntvlTime);
			this.groupBox17.Controls.Add(this.RecoveryBpFirstPromptTime);
			this.groupBox17.Controls.Add(this.RecoveryBpRptIntvlUnit);
			this.groupBox17.Controls.Add(this.RecoveryBpRptIntvlLabel);
			this.groupBox17.Controls.Add(this.RecoveryBpFirstPromptUnit);
			this.groupBox17.Controls.Add(this.RecoveryBpFirstPromptLabel);
			this.groupBox17.Controls.Add(this.RecoveryBpEntryEnable);
			this.groupBox17.Location = new System.Drawing.Point(248, 38);
			this.groupBox17.Name = "groupBox17";
			this.groupBox17.Size = new System.Drawing.Size(216, 96);
			this.groupBox17.TabIndex = 5;
			this.groupBox17.TabStop = false;
			this.groupBox17.Text = "BP Entry";
			// 
			// RecoveryBpRptIntvlTime
			// 
			this.RecoveryBpRptIntvlTime.AllowEmpty = true;
			this.RecoveryBpRptIntvlTime.DecimalOnly = false;
			this.RecoveryBpRptIntvlTime.DigitOnly = false;
			this.RecoveryBpRptIntvlTime.Location = new System.Drawing.Point(100, 64);
			this.RecoveryBpRptIntvlTime.Name = "RecoveryBpRptIntvlTime";
			this.RecoveryBpRptIntvlTime.RangeFloatMax = 0;
			this.RecoveryBpRptIntvlTime.RangeFloatMin = 0;
			this.RecoveryBpRptIntvlTime.RangeIntMax = 0;
			this.RecoveryBpRptIntvlTime.RangeIntMin = 0;
			this.RecoveryBpRptIntvlTime.RangeTimeSpanMax = System.TimeSpan.Parse("01:39:59");
			this.RecoveryBpRptIntvlTime.RangeTimeSpanMin = System.TimeSpan.Parse("00:00:00");
			this.RecoveryBpRptIntvlTime.Size = new System.Drawing.Size(40, 20);
			this.RecoveryBpRptIntvlTime.TabIndex = 5;
			this.RecoveryBpRptIntvlTime.Text = "03:00";
			this.RecoveryBpRptIntvlTime.TimeSpanOnly = true;
			// 
			// RecoveryBpFirstPromptTime
			// 
			this.RecoveryBpFirstPromptTime.AllowEmpty = false;
			this.RecoveryBpFirstPromptTime.DecimalOnly = false;
			this.RecoveryBpFirstPromptTime.DigitOnly = false;
			this.RecoveryBpFirstPromptTime.Location = new System.Drawing.Point(100, 38);
			this.RecoveryBpFirstPromptTime.Name = "RecoveryBpFirstPromptTime";
			this.RecoveryBpFirstPromptTime.RangeFloatMax = 0;
			this.RecoveryBpFirstPromptTime.RangeFloatMin = 0;
			this.RecoveryBpFirstPromptTime.RangeIntMax = 0;
			this.RecoveryBpFirstPromptTime.RangeIntMin = 0;
			this.RecoveryBpFirstPromptTime.RangeTimeSpanMax = System.TimeSpan.Parse("01:39:59");
			this.RecoveryBpFirstPromptTime.RangeTimeSpanMin = System.TimeSpan.Parse("00:00:00");
			this.RecoveryBpFirstPromptTime.Size = new System.Drawing.Size(40, 20);
			this.RecoveryBpFirstPromptTime.TabIndex = 2;
			this.RecoveryBpFirstPromptTime.Text = "02:50";
			this.RecoveryBpFirstPromptTime.TimeSpanOnly = true;
			// 
			// RecoveryBpRptIntvlUnit
			// 
			this.RecoveryBpRptIntvlUnit.Location = new System.Drawing.Point(144, 68);
			this.RecoveryBpRptIntvlUnit.Name = "RecoveryBpRptIntvlUnit";
			this.RecoveryBpRptIntvlUnit.Size = new System.Drawing.Size(48, 16);
			this.RecoveryBpRptIntvlUnit.TabIndex = 6;
			this.RecoveryBpRptIntvlUnit.Text = "(mm:ss)";
			// 
			// RecoveryBpRptIntvlLabel
			// 
			this.RecoveryBpRptIntvlLabel.AutoSize = true;
			this.RecoveryBpRptIntvlLabel.Location = new System.Drawing.Point(12, 68);
			this.RecoveryBpRptIntvlLabel.Name = "RecoveryBpRptIntvlLabel";
			this.RecoveryBpRptIntvlLabel.Size = new System.Drawing.Size(80, 13);
			this.RecoveryBpRptIntvlLabel.TabIndex = 4;
			this.RecoveryBpRptIntvlLabel.Text = "Repeat Interval";
			// 
			// RecoveryBpFirstPromptUnit
			// 
			this.RecoveryBpFirstPromptUnit.Location = new System.Drawing.Point(144, 40);
			this.RecoveryBpFirstPromptUnit.Name = "RecoveryBpFirstPromptUnit";
			this.RecoveryBpFirstPromptUnit.Size = new System.Drawing.Size(48, 16);
			this.RecoveryBpFirstPromptUnit.TabIndex = 3;
			this.RecoveryBpFirstPromptUnit.Text = "(mm:ss)";
			// 
			// RecoveryBpFirstPromptLabel
			// 
			this.RecoveryBpFirstPromptLabel.AutoSize = true;
			this.RecoveryBpFirstPromptLabel.Location = new System.Drawing.Point(12, 44);
			this.RecoveryBpFirstPromptLabel.Name = "RecoveryBpFirstPromptLabel";
			this.RecoveryBpFirstPromptLabel.Size = new System.Drawing.Size(62, 13);
			this.RecoveryBpFirstPromptLabel.TabIndex = 1;
			this.RecoveryBpFirstPromptLabel.Text = "First Prompt";
			// 
			// RecoveryBpEntryEnable
			// 
			this.RecoveryBpEntryEnable.Location = new System.Drawing.Point(12, 20);
			this.RecoveryBpEntryEnable.Name = "RecoveryBpEntryEnable";
			this.RecoveryBpEntryEnable.Size = new System.Drawing.Size(88, 16);
			this.RecoveryBpEntryEnable.TabIndex = 0;
			this.RecoveryBpEntryEnable.Text = "Enable";
			this.RecoveryBpEntryEnable.CheckedChanged += new System.EventHandler(this.RecoveryBpEntryEnable_CheckedChanged);
			// 
			// label30
			// 
			this.label30.Location = new System.Drawing.Point(268, 12);
			this.label30.Name = "label30";
			this.label30.Size = new System.Drawing.Size(48, 16);
			this.label30.TabIndex = 3;
			this.label30.Text = "(mm:ss)";
			// 
			// label29
			// 
			this.label29.Location = new System.Drawing.Point(132, 12);
			this.label29.Name = "label29";
			this.label29.Size = new System.Drawing.Size(88, 16);
			this.label29.TabIndex = 1;
			this.label29.Text = "Phase Duration";
			// 
			// groupBox16
			// 
			this.groupBox16.Controls.Add(this.RecoveryRhythmRptIntvlTime);
			this.groupBox16.Controls.Add(this.RecoveryRhythmFirstStripTime);
			this.groupBox16.Controls.Add(this.RecoveryRhythmRptIntvlUnit);
			this.groupBox16.Controls.Add(this.RecoveryRhythmFirstStripTimeUnit);
			this.groupBox16.Controls.Add(this.RecoveryRhythmStripPrintStrip);
			this.groupBox16.Controls.Add(this.RecoveryRhythmRptIntvlLabel);
			this.groupBox16.Controls.Add(this.RecoveryRhythmFirstStripTimeLabel);
			this.groupBox16.Controls.Add(this.RecoveryRhythmStripEnable);
			this.groupBox16.Location = new System.Drawing.Point(8, 38);
			this.groupBox16.Name = "groupBox16";
			this.groupBox16.Size = new System.Drawing.Size(216, 124);
			this.groupBox16.TabIndex = 4;
			this.groupBox16.TabStop = false;
			this.groupBox16.Text = "Rhythm Strips";
			// 
			// RecoveryRhythmRptIntvlTime
			// 
			this.RecoveryRhythmRptIntvlTime.AllowEmpty = true;
			this.RecoveryRhythmRptIntvlTime.DecimalOnly = false;
			this.RecoveryRhythmRptIntvlTime.DigitOnly = false;
			this.RecoveryRhythmRptIntvlTime.Location = new System.Drawing.Point(96, 72);
			this.RecoveryRhythmRptIntvlTime.Name = "RecoveryRhythmRptIntvlTime";
			this.RecoveryRhythmRptIntvlTime.RangeFloatMax = 0;
			this.RecoveryRhythmRptIntvlTime.RangeFloatMin = 0;
			this.RecoveryRhythmRptIntvlTime.RangeIntMax = 0;
			this.RecoveryRhythmRptIntvlTime.RangeIntMin = 0;
			this.RecoveryRhythmRptIntvlTime.RangeTimeSpanMax = System.TimeSpan.Parse("01:39:59");
			this.RecoveryRhythmRptIntvlTime.RangeTimeSpanMin = System.TimeSpan.Parse("00:00:00");
			this.RecoveryRhythmRptIntvlTime.Size = new System.Drawing.Size(40, 20);
			this.RecoveryRhythmRptIntvlTime.TabIndex = 5;
			this.RecoveryRhythmRptIntvlTime.Text = "03:00";
			this.RecoveryRhythmRptIntvlTime.TimeSpanOnly = true;
			// 
			// RecoveryRhythmFirstStripTime
			// 
			this.RecoveryRhythmFirstStripTime.AllowEmpty = false;
			this.RecoveryRhythmFirstStripTime.DecimalOnly = false;
			this.RecoveryRhythmFirstStripTime.DigitOnly = false;
			this.RecoveryRhythmFirstStripTime.Location = new System.Drawing.Point(96, 44);
			this.RecoveryRhythmFirstStripTime.Name = "RecoveryRhythmFirstStripTime";
			this.RecoveryRhythmFirstStripTime.RangeFloatMax = 0;
			this.RecoveryRhythmFirstStripTime.RangeFloatMin = 0;
			this.RecoveryRhythmFirstStripTime.RangeIntMax = 0;
			this.RecoveryRhythmFirstStripTime.RangeIntMin = 0;
			this.RecoveryRhythmFirstStripTime.RangeTimeSpanMax = System.TimeSpan.Parse("01:39:59");
			this.RecoveryRhythmFirstStripTime.RangeTimeSpanMin = System.TimeSpan.Parse("00:00:00");
			this.RecoveryRhythmFirstStripTime.Size = new System.Drawing.Size(40, 20);
			this.RecoveryRhythmFirstStripTime.TabIndex = 2;
			this.RecoveryRhythmFirstStripTime.Text = "02:50";
			this.RecoveryRhythmFirstStripTime.TimeSpanOnly = true;
			// 
			// RecoveryRhythmRptIntvlUnit
			// 
			this.RecoveryRhythmRptIntvlUnit.Location = new System.Drawing.Point(140, 72);
			this.RecoveryRhythmRptIntvlUnit.Name = "RecoveryRhythmRptIntvlUnit";
			this.RecoveryRhythmRptIntvlUnit.Size = new System.Drawing.Size(48, 16);
			this.RecoveryRhythmRptIntvlUnit.TabIndex = 6;
			this.RecoveryRhythmRptIntvlUnit.Text = "(mm:ss)";
			// 
			// RecoveryRhythmFirstStripTimeUnit
			// 
			this.RecoveryRhythmFirstStripTimeUnit.Location = new System.Drawing.Point(140, 48);
			this.RecoveryRhythmFirstStripTimeUnit.Name = "RecoveryRhythmFirstStripTimeUnit";
			this.RecoveryRhythmFirstStripTimeUnit.Size = new System.Drawing.Size(48, 16);
			this.RecoveryRhythmFirstStripTimeUnit.TabIndex = 3;
			this.RecoveryRhythmFirstStripTimeUnit.Text = "(mm:ss)";
			// 
			// RecoveryRhythmStripPrintStrip
			// 
			this.RecoveryRhythmStripPrintStrip.Location = new System.Drawing.Point(12, 96);
			this.RecoveryRhythmStripPrintStrip.Name = "RecoveryRhythmStripPrintStrip";
			this.RecoveryRhythmStripPrintStrip.Size = new System.Drawing.Size(80, 20);
			this.RecoveryRhythmStripPrintStrip.TabIndex = 7;
			this.RecoveryRhythmStripPrintStrip.Text = "Print Strip";
			// 
			// RecoveryRhythmRptIntvlLabel
			// 
			this.RecoveryRhythmRptIntvlLabel.AutoSize = true;
			this.RecoveryRhythmRptIntvlLabel.Location = new System.Drawing.Point(12, 72);
			this.RecoveryRhythmRptIntvlLabel.Name = "RecoveryRhythmRptIntvlLabel";
			this.RecoveryRhythmRptIntvlLabel.Size = new System.Drawing.Size(80, 13);
			this.RecoveryRhythmRptIntvlLabel.TabIndex = 4;
			this.RecoveryRhythmRptIntvlLabel.Text = "Repeat Interval";
			// 
			// RecoveryRhythmFirstStripTimeLabel
			// 
			this.RecoveryRhythmFirstStripTimeLabel.AutoSize = true;
			this.RecoveryRhythmFirstStripTimeLabel.Location = new System.Drawing.Point(12, 48);
			this.RecoveryRhythmFirstStripTimeLabel.Name = "RecoveryRhythmFirstStripTimeLabel";
			this.RecoveryRhythmFirstStripTimeLabel.Size = new System.Drawing.Size(76, 13);
			this.RecoveryRhythmFirstStripTimeLabel.TabIndex = 1;
			this.RecoveryRhythmFirstStripTimeLabel.Text = "First Strip Time";
			// 
			// RecoveryRhythmStripEnable
			// 
			this.RecoveryRhythmStripEnable.Location = new System.Drawing.Point(12, 24);
			this.RecoveryRhythmStripEnable.Name = "RecoveryRhythmStripEnable";
			this.RecoveryRhythmStripEnable.Size = new System.Drawing.Size(84, 16);
			this.RecoveryRhythmStripEnable.TabIndex = 0;
			this.RecoveryRhythmStripEnable.Text = "Enable";
			this.RecoveryRhythmStripEnable.CheckedChanged += new System.EventHandler(this.RecoveryRhythmStripEnable_CheckedChanged);
			// 
			// RecoveryTimePhase
			// 
			this.RecoveryTimePhase.Location = new System.Drawing.Point(12, 12);
			this.RecoveryTimePhase.Name = "RecoveryTimePhase";
			this.RecoveryTimePhase.Size = new System.Drawing.Size(104, 16);
			this.RecoveryTimePhase.TabIndex = 0;
			this.RecoveryTimePhase.Text = "Timed Phase";
			this.RecoveryTimePhase.CheckedChanged += new System.EventHandler(this.RecoveryTimePhase_CheckedChanged);
			// 
			// RecoveryPhaseDuration
			// 
			this.RecoveryPhaseDuration.AllowEmpty = false;
			this.RecoveryPhaseDuration.DecimalOnly = false;
			this.RecoveryPhaseDuration.DigitOnly = false;
			this.RecoveryPhaseDuration.Location = new System.Drawing.Point(224, 8);
			this.RecoveryPhaseDuration.Name = "RecoveryPhaseDuration";
			this.RecoveryPhaseDuration.RangeFloatMax = 0;
			this.RecoveryPhaseDuration.RangeFloatMin = 0;
			this.RecoveryPhaseDuration.RangeIntMax = 0;
			this.RecoveryPhaseDuration.RangeIntMin = 0;
			this.RecoveryPhaseDuration.RangeTimeSpanMax = System.TimeSpan.Parse("01:39:59");
			this.RecoveryPhaseDuration.RangeTimeSpanMin = System.TimeSpan.Parse("00:00:00");
			this.RecoveryPhaseDuration.Size = new System.Drawing.Size(40, 20);
			this.RecoveryPhaseDuration.TabIndex = 2;
			this.RecoveryPhaseDuration.Text = "05:00";
			this.RecoveryPhaseDuration.TimeSpanOnly = true;
			// 
			// HrMetsPage
			// 
			this.HrMetsPage.Controls.Add(this.groupBox6);
			this.HrMetsPage.Controls.Add(this.groupBox5);
			this.HrMetsPage.Controls.Add(this.groupBox4);
			this.HrMetsPage.Location = new System.Drawing.Point(4, 22);
			this.HrMetsPage.Name = "HrMetsPage";
			this.HrMetsPage.Size = new System.Drawing.Size(476, 382);
			this.HrMetsPage.TabIndex = 1;
			this.HrMetsPage.Text = "HR/METS";
			// 
			// groupBox6
			// 
			this.groupBox6.Controls.Add(this.label7);
			this.groupBox6.Controls.Add(this.HRMETSTargetMETS);
			this.groupBox6.Location = new System.Drawing.Point(212, 16);
			this.groupBox6.Name = "groupBox6";
			this.groupBox6.Size = new System.Drawing.Size(240, 100);
			this.groupBox6.TabIndex = 2;
			this.groupBox6.TabStop = false;
			this.groupBox6.Text = "Target METS";
			// 
			// label7
			// 
			this.label7.AutoSize = true;
			this.label7.Location = new System.Drawing.Point(58, 36);
			this.label7.Name = "label7";
			this.label7.Size = new System.Drawing.Size(149, 13);
			this.label7.TabIndex = 1;
			this.label7.Text = "% of Predicted Maximal METS";
			// 
			// HRMETSTargetMETS
			// 
			this.HRMETSTargetMETS.AllowEmpty = false;
			this.HRMETSTargetMETS.DecimalOnly = false;
			this.HRMETSTargetMETS.DigitOnly = true;
			this.HRMETSTargetMETS.Location = new System.Drawing.Point(16, 32);
			this.HRMETSTargetMETS.Name = "HRMETSTargetMETS";
			this.HRMETSTargetMETS.RangeFloatMax = 0;
			this.HRMETSTargetMETS.RangeFloatMin = 0;
			this.HRMETSTargetMETS.RangeIntMax = 100;
			this.HRMETSTargetMETS.RangeIntMin = 50;
			this.HRMETSTargetMETS.RangeTimeSpanMax = System.TimeSpan.Parse("00:00:00");
			this.HRMETSTargetMETS.RangeTimeSpanMin = System.TimeSpan.Parse("00:00:00");
			this.HRMETSTargetMETS.Size = new System.Drawing.Size(40, 20);
			this.HRMETSTargetMETS.TabIndex = 0;
			this.HRMETSTargetMETS.Text = "100";
			this.HRMETSTargetMETS.TimeSpanOnly = false;
			// 
			// groupBox5
			// 
			this.groupBox5.Controls.Add(this.label6);
			this.groupBox5.Controls.Add(this.HRMETSTargetHR);
			this.groupBox5.Location = new System.Drawing.Point(12, 169);
			this.groupBox5.Name = "groupBox5";
			this.groupBox5.Size = new System.Drawing.Size(184, 80);
			this.groupBox5.TabIndex = 1;
			this.groupBox5.TabStop = false;
			this.groupBox5.Text = "Target HR";
			// 
			// label6
			// 
			this.label6.AutoSize = true;
			this.label6.Location = new System.Drawing.Point(59, 36);
			this.label6.Name = "label6";
			this.label6.Size = new System.Drawing.Size(62, 13);
			this.label6.TabIndex = 1;
			this.label6.Text = "% of MPHR";
			// 
			// HRMETSTargetHR
			// 
			this.HRMETSTargetHR.AllowEmpty = false;
			this.HRMETSTargetHR.DecimalOnly = false;
			this.HRMETSTargetHR.DigitOnly = true;
			this.HRMETSTargetHR.Location = new System.Drawing.Point(16, 32);
			this.HRMETSTargetHR.Name = "HRMETSTargetHR";
			this.HRMETSTargetHR.RangeFloatMax = 0;
			this.HRMETSTargetHR.RangeFloatMin = 0;
			this.HRMETSTargetHR.RangeIntMax = 100;
			this.HRMETSTargetHR.RangeIntMin = 50;
			this.HRMETSTargetHR.RangeTimeSpanMax = System.TimeSpan.Parse("00:00:00");
			this.HRMETSTargetHR.RangeTimeSpanMin = System.TimeSpan.Parse("00:00:00");
			this.HRMETSTargetHR.Size = new System.Drawing.Size(40, 20);
			this.HRMETSTargetHR.TabIndex = 0;
			this.HRMETSTargetHR.Text = "85";
			this.HRMETSTargetHR.TimeSpanOnly = false;
			// 
			// groupBox4
			// 
			this.groupBox4.Controls.Add(this.HRMETSYRange);
			this.groupBox4.Controls.Add(this.HRMETSXRange);
			this.groupBox4.Controls.Add(this.HRMETSYLabel);
			this.groupBox4.Controls.Add(this.HRMETSXLabel);
			this.groupBox4.Controls.Add(this.HRMETSRadioXY);
			this.groupBox4.Controls.Add(this.HRMETSRadio220);
			this.groupBox4.Controls.Add(this.HRMETSXValue);
			this.groupBox4.Controls.Add(this.HRMETSYValue);
			this.groupBox4.Location = new System.Drawing.Point(12, 16);
			this.groupBox4.Name = "groupBox4";
			this.groupBox4.Size = new System.Drawing.Size(180, 128);
			this.groupBox4.TabIndex = 0;
			this.groupBox4.TabStop = false;
			this.groupBox4.Text = "Maximal Predicted HR (MPHR)";
			this.groupBox4.UseCompatibleTextRendering = true;
			// 
			// HRMETSYRange
			// 
			this.HRMETSYRange.Location = new System.Drawing.Point(108, 104);
			this.HRMETSYRange.Name = "HRMETSYRange";
			this.HRMETSYRange.Size = new System.Drawing.Size(56, 12);
			this.HRMETSYRange.TabIndex = 7;
			this.HRMETSYRange.Text = "(0.1 - 2.0)";
			// 
			// HRMETSXRange
			// 
			this.HRMETSXRange.Location = new System.Drawing.Point(108, 76);
			this.HRMETSXRange.Name = "HRMETSXRange";
			this.HRMETSXRange.Size = new System.Drawing.Size(56, 12);
			this.HRMETSXRange.TabIndex = 4;
			this.HRMETSXRange.Text = "(100-300)";
			// 
			// HRMETSYLabel
			// 
			this.HRMETSYLabel.Location = new System.Drawing.Point(36, 104);
			this.HRMETSYLabel.Name = "HRMETSYLabel";
			this.HRMETSYLabel.Size = new System.Drawing.Size(28, 12);
			this.HRMETSYLabel.TabIndex = 5;
			this.HRMETSYLabel.Text = "Y = ";
			// 
			// HRMETSXLabel
			// 
			this.HRMETSXLabel.Location = new System.Drawing.Point(36, 76);
			this.HRMETSXLabel.Name = "HRMETSXLabel";
			this.HRMETSXLabel.Size = new System.Drawing.Size(28, 12);
			this.HRMETSXLabel.TabIndex = 2;
			this.HRMETSXLabel.Text = "X = ";
			// 
			// HRMETSRadioXY
			// 
			this.HRMETSRadioXY.AutoSize = true;
			this.HRMETSRadioXY.Location = new System.Drawing.Point(16, 52);
			this.HRMETSRadioXY.Name = "HRMETSRadioXY";
			this.HRMETSRadioXY.Size = new System.Drawing.Size(73, 17);
			this.HRMETSRadioXY.TabIndex = 1;
			this.HRMETSRadioXY.TabStop = true;
			this.HRMETSRadioXY.Text = "X -Y * age";
			this.HRMETSRadioXY.CheckedChanged += new System.EventHandler(this.HRMETSRadio220_CheckedChanged);
			// 
			// HRMETSRadio220
			// 
			this.HRMETSRadio220.AutoSize = true;
			this.HRMETSRadio220.Location = new System.Drawing.Point(16, 24);
			this.HRMETSRadio220.Name = "HRMETSRadio220";
			this.HRMETSRadio220.Size = new System.Drawing.Size(70, 17);
			this.HRMETSRadio220.TabIndex = 0;
			this.HRMETSRadio220.TabStop = true;
			this.HRMETSRadio220.Text = "220 - age";
			this.HRMETSRadio220.CheckedChanged += new System.EventHandler(this.HRMETSRadio220_CheckedChanged);
			// 
			// HRMETSXValue
			// 
			this.HRMETSXValue.AllowEmpty = false;
			this.HRMETSXValue.DecimalOnly = false;
			this.HRMETSXValue.DigitOnly = true;
			this.HRMETSXValue.Location = new System.Drawing.Point(64, 72);
			this.HRMETSXValue.Name = "HRMETSXValue";
			this.HRMETSXValue.RangeFloatMax = 0;
			this.HRMETSXValue.RangeFloatMin = 0;
			this.HRMETSXValue.RangeIntMax = 300;
			this.HRMETSXValue.RangeIntMin = 100;
			this.HRMETSXValue.RangeTimeSpanMax = System.TimeSpan.Parse("00:00:00");
			this.HRMETSXValue.RangeTimeSpanMin = System.TimeSpan.Parse("00:00:00");
			this.HRMETSXValue.Size = new System.Drawing.Size(40, 20);
			this.HRMETSXValue.TabIndex = 3;
			this.HRMETSXValue.Text = "196";
			this.HRMETSXValue.TimeSpanOnly = false;
			// 
			// HRMETSYValue
			// 
			this.HRMETSYValue.AllowEmpty = false;
			this.HRMETSYValue.DecimalOnly = true;
			this.HRMETSYValue.DigitOnly = false;
			this.HRMETSYValue.Location = new System.Drawing.Point(64, 100);
			this.HRMETSYValue.Name = "HRMETSYValue";
			this.HRMETSYValue.RangeFloatMax = 2;
			this.HRMETSYValue.RangeFloatMin = .1;
			this.HRMETSYValue.RangeIntMax = 0;
			this.HRMETSYValue.RangeIntMin = 0;
			this.HRMETSYValue.RangeTimeSpanMax = System.TimeSpan.Parse("00:00:00");
			this.HRMETSYValue.RangeTimeSpanMin = System.TimeSpan.Parse("00:00:00");
			this.HRMETSYValue.Size = new System.Drawing.Size(40, 20);
			this.HRMETSYValue.TabIndex = 6;
			this.HRMETSYValue.Text = "0.9";
			this.HRMETSYValue.TimeSpanOnly = false;
			// 
			// ReportsPrintingPage
			// 
			this.ReportsPrintingPage.Controls.Add(this.ReportPagesGroup);
			this.ReportsPrintingPage.Location = new System.Drawing.Point(4, 22);
			this.ReportsPrintingPage.Name = "ReportsPrintingPage";
			this.ReportsPrintingPage.Size = new System.Drawing.Size(476, 382);
			this.ReportsPrintingPage.TabIndex = 3;
			this.ReportsPrintingPage.Text = "Report Printing";
			// 
			// ReportPagesGroup
			// 
			this.ReportPagesGroup.Controls.Add(this.panel2);
			this.ReportPagesGroup.Controls.Add(this.panel1);
			this.ReportPagesGroup.Controls.Add(this.RepPrintingFullDisclosure);
			this.ReportPagesGroup.Controls.Add(this.RepPrintingRestingECGRepot);
			this.ReportPagesGroup.Controls.Add(this.RepPrintingRhythmStrips);
			this.ReportPagesGroup.Controls.Add(this.RepPrintingAverageBeats);
			this.ReportPagesGroup.Controls.Add(this.RepPrintingTrendReport);
			this.ReportPagesGroup.Controls.Add(this.RepPrintingSummaryTable);
			this.ReportPagesGroup.Controls.Add(this.RepPrintingCoverPage);
			this.ReportPagesGroup.Location = new System.Drawing.Point(8, 16);
			this.ReportPagesGroup.Name = "ReportPagesGroup";
			this.ReportPagesGroup.Size = new System.Drawing.Size(450, 317);
			this.ReportPagesGroup.TabIndex = 0;
			this.ReportPagesGroup.TabStop = false;
			this.ReportPagesGroup.Text = "Report Pages To Print";
			// 
			// panel2
			// 
			this.panel2.Controls.Add(this.RepPrintingSummaryRhythmRadio);
			this.panel2.Controls.Add(this.RepPrintingDetailedRhythmRadio);
			this.panel2.Location = new System.Drawing.Point(212, 53);
			this.panel2.Name = "panel2";
			this.panel2.Size = new System.Drawing.Size(136, 56);
			this.panel2.TabIndex = 6;
			// 
			// RepPrintingSummaryRhythmRadio
			// 
			this.RepPrintingSummaryRhythmRadio.Location = new System.Drawing.Point(12, 8);
			this.RepPrintingSummaryRhythmRadio.Name = "RepPrintingSummaryRhythmRadio";
			this.RepPrintingSummaryRhythmRadio.Size = new System.Drawing.Size(104, 18);
			this.RepPrintingSummaryRhythmRadio.TabIndex = 0;
			this.RepPrintingSummaryRhythmRadio.Text = "Summary";
			// 
			// RepPrintingDetailedRhythmRadio
			// 
			this.RepPrintingDetailedRhythmRadio.Location = new System.Drawing.Point(12, 32);
			this.RepPrintingDetailedRhythmRadio.Name = "RepPrintingDetailedRhythmRadio";
			this.RepPrintingDetailedRhythmRadio.Size = new System.Drawing.Size(104, 18);
			this.RepPrintingDetailedRhythmRadio.TabIndex = 1;
			this.RepPrintingDetailedRhythmRadio.Text = "Detailed";
			// 
			// panel1
			// 
			this.panel1.Controls.Add(this.RepPrintingSumaryAvgRadio);
			this.panel1.Controls.Add(this.RepPrintingDetailedAvgRadio);
			this.panel1.Location = new System.Drawing.Point(24, 173);
			this.panel1.Name = "panel1";
			this.panel1.Size = new System.Drawing.Size(136, 56);
			this.panel1.TabIndex = 4;
			// 
			// RepPrintingSumaryAvgRadio
			// 
			this.RepPrintingSumaryAvgRadio.Location = new System.Drawing.Point(12, 8);
			this.RepPrintingSumaryAvgRadio.Name = "RepPrintingSumaryAvgRadio";
			this.RepPrintingSumaryAvgRadio.Size = new System.Drawing.Size(104, 18);
			this.RepPrintingSumaryAvgRadio.TabIndex = 0;
			this.RepPrintingSumaryAvgRadio.Text = "Summary";
			// 
			// RepPrintingDetailedAvgRadio
			// 
			this.RepPrintingDetailedAvgRadio.Location = new System.Drawing.Point(12, 32);
			this.RepPrintingDetailedAvgRadio.Name = "RepPrintingDetailedAvgRadio";
			this.RepPrintingDetailedAvgRadio.Size = new System.Drawing.Size(104, 18);
			this.RepPrintingDetailedAvgRadio.TabIndex = 1;
			this.RepPrintingDetailedAvgRadio.Text = "Detailed";
			// 
			// RepPrintingFullDisclosure
			// 
			this.RepPrintingFullDisclosure.Location = new System.Drawing.Point(204, 150);
			this.RepPrintingFullDisclosure.Name = "RepPrintingFullDisclosure";
			this.RepPrintingFullDisclosure.Size = new System.Drawing.Size(132, 20);
			this.RepPrintingFullDisclosure.TabIndex = 8;
			this.RepPrintingFullDisclosure.Text = "Full Disclosure ECG";
			this.RepPrintingFullDisclosure.Visible = false;
			// 
			// RepPrintingRestingECGRepot
			// 
			this.RepPrintingRestingECGRepot.Location = new System.Drawing.Point(204, 110);
			this.RepPrintingRestingECGRepot.Name = "RepPrintingRestingECGRepot";
			this.RepPrintingRestingECGRepot.Size = new System.Drawing.Size(132, 20);
			this.RepPrintingRestingECGRepot.TabIndex = 7;
			this.RepPrintingRestingECGRepot.Text = "Resting ECG Report";
			// 
			// RepPrintingRhythmStrips
			// 
			this.RepPrintingRhythmStrips.Location = new System.Drawing.Point(204, 30);
			this.RepPrintingRhythmStrips.Name = "RepPrintingRhythmStrips";
			this.RepPrintingRhythmStrips.Size = new System.Drawing.Size(132, 20);
			this.RepPrintingRhythmStrips.TabIndex = 5;
			this.RepPrintingRhythmStrips.Text = "Rhythm Strip Report";
			this.RepPrintingRhythmStrips.CheckedChanged += new System.EventHandler(this.RepPrintingRhythmStrips_CheckedChanged);
			// 
			// RepPrintingAverageBeats
			// 
			this.RepPrintingAverageBeats.Location = new System.Drawing.Point(16, 150);
			this.RepPrintingAverageBeats.Name = "RepPrintingAverageBeats";
			this.RepPrintingAverageBeats.Size = new System.Drawing.Size(132, 20);
			this.RepPrintingAverageBeats.TabIndex = 3;
			this.RepPrintingAverageBeats.Text = "Average Beat Report";
			this.RepPrintingAverageBeats.CheckedChanged += new System.EventHandler(this.RepPrintingAverageBeats_CheckedChanged);
			// 
			// RepPrintingTrendReport
			// 
			this.RepPrintingTrendReport.Location = new System.Drawing.Point(16, 110);
			this.RepPrintingTrendReport.Name = "RepPrintingTrendReport";
			this.RepPrintingTrendReport.Size = new System.Drawing.Size(104, 20);
			this.RepPrintingTrendReport.TabIndex = 2;
			this.RepPrintingTrendReport.Text = "Trend Report";
			// 
			// RepPrintingSummaryTable
			// 
			this.RepPrintingSummaryTable.Location = new System.Drawing.Point(16, 70);
			this.RepPrintingSummaryTable.Name = "RepPrintingSummaryTable";
			this.RepPrintingSummaryTable.Size = new System.Drawing.Size(140, 20);
			this.RepPrintingSummaryTable.TabIndex = 1;
			this.RepPrintingSummaryTable.Text = "Summary Table Report";
			// 
			// RepPrintingCoverPage
			// 
			this.RepPrintingCoverPage.Location = new System.Drawing.Point(16, 30);
			this.RepPrintingCoverPage.Name = "RepPrintingCoverPage";
			this.RepPrintingCoverPage.Size = new System.Drawing.Size(104, 20);
			this.RepPrintingCoverPage.TabIndex = 0;
			this.RepPrintingCoverPage.Text = "Cover Page";
			// 
			// ReportSettingsPage
			// 
			this.ReportSettingsPage.Controls.Add(this.groupBox18);
			this.ReportSettingsPage.Controls.Add(this.groupBox11);
			this.ReportSettingsPage.Controls.Add(this.groupBox10);
			this.ReportSettingsPage.Controls.Add(this.groupBox9);
			this.ReportSettingsPage.Controls.Add(this.groupBox21);
			this.ReportSettingsPage.Location = new System.Drawing.Point(4, 22);
			this.ReportSettingsPage.Name = "ReportSettingsPage";
			this.ReportSettingsPage.Size = new System.Drawing.Size(476, 382);
			this.ReportSettingsPage.TabIndex = 4;
			this.ReportSettingsPage.Text = "Report Settings";
			// 
			// groupBox18
			// 
			this.groupBox18.Controls.Add(this.SaveAndPrintRadioButton);
			this.groupBox18.Controls.Add(this.SaveOnlyRadioButton);
			this.groupBox18.Location = new System.Drawing.Point(212, 208);
			this.groupBox18.Name = "groupBox18";
			this.groupBox18.Size = new System.Drawing.Size(134, 100);
			this.groupBox18.TabIndex = 3;
			this.groupBox18.TabStop = false;
			this.groupBox18.Text = "Save ECG";
			// 
			// SaveAndPrintRadioButton
			// 
			this.SaveAndPrintRadioButton.AutoSize = true;
			this.SaveAndPrintRadioButton.Location = new System.Drawing.Point(12, 44);
			this.SaveAndPrintRadioButton.Name = "SaveAndPrintRadioButton";
			this.SaveAndPrintRadioButton.Size = new System.Drawing.Size(84, 17);
			this.SaveAndPrintRadioButton.TabIndex = 1;
			this.SaveAndPrintRadioButton.Text = "Print 12 lead";
			this.SaveAndPrintRadioButton.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText;
			this.SaveAndPrintRadioButton.UseVisualStyleBackColor = true;
			// 
			// SaveOnlyRadioButton
			// 
			this.SaveOnlyRadioButton.AutoSize = true;
			this.SaveOnlyRadioButton.Location = new System.Drawing.Point(12, 20);
			this.SaveOnlyRadioButton.Name = "SaveOnlyRadioButton";
			this.SaveOnlyRadioButton.Size = new System.Drawing.Size(88, 17);
			this.SaveOnlyRadioButton.TabIndex = 0;
			this.SaveOnlyRadioButton.Text = "Save 12 lead";
			this.SaveOnlyRadioButton.UseVisualStyleBackColor = true;
			// 
			// groupBox11
			// 
			this.groupBox11.Controls.Add(this.ContinuousstripRadioButton);
			this.groupBox11.Controls.Add(this.ThirtySecondsStripRadioButton);
			this.groupBox11.Controls.Add(this.TenSecondsStripRadioButton);
			this.groupBox11.ImeMode = System.Windows.Forms.ImeMode.On;
			this.groupBox11.Location = new System.Drawing.Point(12, 208);
			this.groupBox11.Name = "groupBox11";
			this.groupBox11.Size = new System.Drawing.Size(178, 100);
			this.groupBox11.TabIndex = 2;
			this.groupBox11.TabStop = false;
			this.groupBox11.Text = "Real Time Rhythm Strip";
			// 
			// ContinuousstripRadioButton
			// 
			this.ContinuousstripRadioButton.AutoSize = true;
			this.ContinuousstripRadioButton.Location = new System.Drawing.Point(12, 68);
			this.ContinuousstripRadioButton.Name = "ContinuousstripRadioButton";
			this.ContinuousstripRadioButton.Size = new System.Drawing.Size(134, 17);
			this.ContinuousstripRadioButton.TabIndex = 2;
			this.ContinuousstripRadioButton.TabStop = true;
			this.ContinuousstripRadioButton.Text = "Continuous rhythm strip";
			this.ContinuousstripRadioButton.UseVisualStyleBackColor = true;
			// 
			// ThirtySecondsStripRadioButton
			// 
			this.ThirtySecondsStripRadioButton.AutoSize = true;
			this.ThirtySecondsStripRadioButton.Location = new System.Drawing.Point(12, 44);
			this.ThirtySecondsStripRadioButton.Name = "ThirtySecondsStripRadioButton";
			this.ThirtySecondsStripRadioButton.Size = new System.Drawing.Size(136, 17);
			this.ThirtySecondsStripRadioButton.TabIndex = 1;
			this.ThirtySecondsStripRadioButton.TabStop = true;
			this.ThirtySecondsStripRadioButton.Text = "30 seconds rhythm strip";
			this.ThirtySecondsStripRadioButton.UseVisualStyleBackColor = true;
			// 
			// TenSecondsStripRadioButton
			// 
			this.TenSecondsStripRadioButton.AutoSize = true;
			this.TenSecondsStripRadioButton.Location = new System.Drawing.Point(12, 20);
			this.TenSecondsStripRadioButton.Name = "TenSecondsStripRadioButton";
			this.TenSecondsStripRadioButton.Size = new System.Drawing.Size(136, 17);
			this.TenSecondsStripRadioButton.TabIndex = 0;
			this.TenSecondsStripRadioButton.TabStop = true;
			this.TenSecondsStripRadioButton.Text = "10 seconds rhythm strip";
			this.TenSecondsStripRadioButton.UseVisualStyleBackColor = true;
			// 
			// groupBox10
			// 
			this.groupBox10.Controls.Add(this.RepSettingGreenGridRadio);
			this.groupBox10.Controls.Add(this.RepSettingRedGridRadio);
			this.groupBox10.Controls.Add(this.RepSettingBlackGridRadio);
			this.groupBox10.Location = new System.Drawing.Point(368, 208);
			this.groupBox10.Name = "groupBox10";
			this.groupBox10.Size = new System.Drawing.Size(88, 100);
			this.groupBox10.TabIndex = 4;
			this.groupBox10.TabStop = false;
			this.groupBox10.Text = "Grid Color";
			// 
			// RepSettingGreenGridRadio
			// 
			this.RepSettingGreenGridRadio.Location = new System.Drawing.Point(12, 68);
			this.RepSettingGreenGridRadio.Name = "RepSettingGreenGridRadio";
			this.RepSettingGreenGridRadio.Size = new System.Drawing.Size(64, 16);
			this.RepSettingGreenGridRadio.TabIndex = 2;
			this.RepSettingGreenGridRadio.Text = "Green";
			// 
			// RepSettingRedGridRadio
			// 
			this.RepSettingRedGridRadio.Location = new System.Drawing.Point(12, 44);
			this.RepSettingRedGridRadio.Name = "RepSettingRedGridRadio";
			this.RepSettingRedGridRadio.Size = new System.Drawing.Size(64, 16);
			this.RepSettingRedGridRadio.TabIndex = 1;
			this.RepSettingRedGridRadio.Text = "Red";
			// 
			// RepSettingBlackGridRadio
			// 
			this.RepSettingBlackGridRadio.Location = new System.Drawing.Point(12, 20);
			this.RepSettingBlackGridRadio.Name = "RepSettingBlackGridRadio";
			this.RepSettingBlackGridRadio.Size = new System.Drawing.Size(68, 16);
			this.RepSettingBlackGridRadio.TabIndex = 0;
			this.RepSettingBlackGridRadio.Text = "Black";
			// 
			// groupBox9
			// 
			this.groupBox9.Controls.Add(this.Rhythmstrip12plus1comboBox);
			this.groupBox9.Controls.Add(this.Rhythm12plus1RhythmLead);
			this.groupBox9.Controls.Add(this.RhythmtwelvePlus1RadioButton);
			this.groupBox9.Controls.Add(this.RhythmstripcustomRadioButton);
			this.groupBox9.Controls.Add(this.RhythmstripSixByTwoRadioButton);
			this.groupBox9.Controls.Add(this.RepSettingRsShowAvgBeatCheckBox);
			this.groupBox9.Controls.Add(this.RepSettingRsLeadCombo);
			this.groupBox9.Location = new System.Drawing.Point(12, 8);
			this.groupBox9.Name = "groupBox9";
			this.groupBox9.Size = new System.Drawing.Size(190, 170);
			this.groupBox9.TabIndex = 0;
			this.groupBox9.TabStop = false;
			this.groupBox9.Text = "Rhythm Strip Format";
			// 
			// Rhythmstrip12plus1comboBox
			// 
			this.Rhythmstrip12plus1comboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
			this.Rhythmstrip12plus1comboBox.Items.AddRange(new object[] {
            "I",
            "II",
            "III",
            "aVR",
            "aVL",
            "aVF",
            "V1",
            "V2",
            "V3",
            "V4",
            "V5",
            "V6"});
			this.Rhythmstrip12plus1comboBox.Location = new System.Drawing.Point(109, 133);
			this.Rhythmstrip12plus1comboBox.Name = "Rhythmstrip12plus1comboBox";
			this.Rhythmstrip12plus1comboBox.Size = new System.Drawing.Size(56, 21);
			this.Rhythmstrip12plus1comboBox.TabIndex = 6;
			// 
			// Rhythm12plus1RhythmLead
			// 
			this.Rhythm12plus1RhythmLead.AutoSize = true;
			this.Rhythm12plus1RhythmLead.Location = new System.Drawing.Point(28, 136);
			this.Rhythm12plus1RhythmLead.Name = "Rhythm12plus1RhythmLead";
			this.Rhythm12plus1RhythmLead.Size = new System.Drawing.Size(70, 13);
			this.Rhythm12plus1RhythmLead.TabIndex = 5;
			this.Rhythm12plus1RhythmLead.Text = "Rhythm Lead";
			// 
			// RhythmtwelvePlus1RadioButton
			// 
			this.RhythmtwelvePlus1RadioButton.AutoSize = true;
			this.RhythmtwelvePlus1RadioButton.Location = new System.Drawing.Point(12, 112);
			this.RhythmtwelvePlus1RadioButton.Name = "RhythmtwelvePlus1RadioButton";
			this.RhythmtwelvePlus1RadioButton.Size = new System.Drawing.Size(135, 17);
			this.RhythmtwelvePlus1RadioButton.TabIndex = 4;
			this.RhythmtwelvePlus1RadioButton.TabStop = true;
			this.RhythmtwelvePlus1RadioButton.Text = "12 lead + 1 lead rhythm";
			this.RhythmtwelvePlus1RadioButton.UseVisualStyleBackColor = true;
			this.RhythmtwelvePlus1RadioButton.CheckedChanged += new System.EventHandler(this.RhythmtwelvePlus1RadioButton_CheckedChanged);
			// 
			// RhythmstripcustomRadioButton
			// 
			this.RhythmstripcustomRadioButton.AutoSize = true;
			this.RhythmstripcustomRadioButton.Location = new System.Drawing.Point(12, 44);
			this.RhythmstripcustomRadioButton.Name = "RhythmstripcustomRadioButton";
			this.RhythmstripcustomRadioButton.Size = new System.Drawing.Size(88, 17);
			this.RhythmstripcustomRadioButton.TabIndex = 1;
			this.RhythmstripcustomRadioButton.TabStop = true;
			this.RhythmstripcustomRadioButton.Text = "Custom leads";
			this.RhythmstripcustomRadioButton.UseVisualStyleBackColor = true;
			this.RhythmstripcustomRadioButton.CheckedChanged += new System.EventHandler(this.RhythmstripcustomRadioButton_CheckedChanged);
			// 
			// RhythmstripSixByTwoRadioButton
			// 
			this.RhythmstripSixByTwoRadioButton.AutoSize = true;
			this.RhythmstripSixByTwoRadioButton.Location = new System.Drawing.Point(12, 20);
			this.RhythmstripSixByTwoRadioButton.Name = "RhythmstripSixByTwoRadioButton";
			this.RhythmstripSixByTwoRadioButton.Size = new System.Drawing.Size(83, 17);
			this.RhythmstripSixByTwoRadioButton.TabIndex = 0;
			this.RhythmstripSixByTwoRadioButton.TabStop = true;
			this.RhythmstripSixByTwoRadioButton.Text = "6x2 12 lead ";
			this.RhythmstripSixByTwoRadioButton.UseVisualStyleBackColor = true;
			this.RhythmstripSixByTwoRadioButton.CheckedChanged += new System.EventHandler(this.RhythmstripSixByTwoRadioButton_CheckedChanged);
			// 
			// RepSettingRsShowAvgBeatCheckBox
			// 
			this.RepSettingRsShowAvgBeatCheckBox.Location = new System.Drawing.Point(26, 85);
			this.RepSettingRsShowAvgBeatCheckBox.Name = "RepSettingRsShowAvgBeatCheckBox";
			this.RepSettingRsShowAvgBeatCheckBox.Size = new System.Drawing.Size(126, 24);
			this.RepSettingRsShowAvgBeatCheckBox.TabIndex = 3;
			this.RepSettingRsShowAvgBeatCheckBox.Text = "Show average beats";
			// 
			// RepSettingRsLeadCombo
			// 
			this.RepSettingRsLeadCombo.Location = new System.Drawing.Point(58, 64);
			this.RepSettingRsLeadCombo.Name = "RepSettingRsLeadCombo";
			this.RepSettingRsLeadCombo.Size = new System.Drawing.Size(108, 21);
			this.RepSettingRsLeadCombo.TabIndex = 2;
			this.RepSettingRsLeadCombo.Text = "Chest Leads";
			// 
			// groupBox21
			// 
			this.groupBox21.Controls.Add(this.RepSettingTwelvePlusOneLeadCombo);
			this.groupBox21.Controls.Add(this.RepSetting12Plus1RhythmLead);
			this.groupBox21.Controls.Add(this.RepSettingTwelvePlusThreeLeadCombo);
			this.groupBox21.Controls.Add(this.RepSetting12Plus3RhythmLead);
			this.groupBox21.Controls.Add(this.RepSettingTwelvePlusOneRadio);
			this.groupBox21.Controls.Add(this.RepSettingTwelveRadio);
			this.groupBox21.Controls.Add(this.RepSettingTwelvePlusThreeRadio);
			this.groupBox21.Controls.Add(this.RepSettingSixByTwoRadio);
			this.groupBox21.Location = new System.Drawing.Point(232, 8);
			this.groupBox21.Name = "groupBox21";
			this.groupBox21.Size = new System.Drawing.Size(222, 170);
			this.groupBox21.TabIndex = 1;
			this.groupBox21.TabStop = false;
			this.groupBox21.Text = "Resting ECG Report";
			// 
			// RepSettingTwelvePlusOneLeadCombo
			// 
			this.RepSettingTwelvePlusOneLeadCombo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
			this.RepSettingTwelvePlusOneLeadCombo.Items.AddRange(new object[] {
            "I",
            "II",
            "III",
            "aVR",
            "aVL",
            "aVF",
            "V1",
            "V2",
            "V3",
            "V4",
            "V5",
            "V6"});
			this.RepSettingTwelvePlusOneLeadCombo.Location = new System.Drawing.Point(112, 132);
			this.RepSettingTwelvePlusOneLeadCombo.Name = "RepSettingTwelvePlusOneLeadCombo";
			this.RepSettingTwelvePlusOneLeadCombo.Size = new System.Drawing.Size(56, 21);
			this.RepSettingTwelvePlusOneLeadCombo.TabIndex = 7;
			// 
			// RepSetting12Plus1RhythmLead
			// 
			this.RepSetting12Plus1RhythmLead.AutoSize = true;
			this.RepSetting12Plus1RhythmLead.Location = new System.Drawing.Point(28, 136);
			this.RepSetting12Plus1RhythmLead.Name = "RepSetting12Plus1RhythmLead";
			this.RepSetting12Plus1RhythmLead.Size = new System.Drawing.Size(70, 13);
			this.RepSetting12Plus1RhythmLead.TabIndex = 6;
			this.RepSetting12Plus1RhythmLead.Text = "Rhythm Lead";
			// 
			// RepSettingTwelvePlusThreeLeadCombo
			// 
			this.RepSettingTwelvePlusThreeLeadCombo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
			this.RepSettingTwelvePlusThreeLeadCombo.Items.AddRange(new object[] {
            "I, II, III",
            "aVR, aVL, aVF",
            "V1, V2, V3",
            "V4, V5, V6"});
			this.RepSettingTwelvePlusThreeLeadCombo.Location = new System.Drawing.Point(112, 62);
			this.RepSettingTwelvePlusThreeLeadCombo.Name = "RepSettingTwelvePlusThreeLeadCombo";
			this.RepSettingTwelvePlusThreeLeadCombo.Size = new System.Drawing.Size(76, 21);
			this.RepSettingTwelvePlusThreeLeadCombo.TabIndex = 3;
			// 
			// RepSetting12Plus3RhythmLead
			// 
			this.RepSetting12Plus3RhythmLead.AutoSize = true;
			this.RepSetting12Plus3RhythmLead.Location = new System.Drawing.Point(28, 66);
			this.RepSetting12Plus3RhythmLead.Name = "RepSetting12Plus3RhythmLead";
			this.RepSetting12Plus3RhythmLead.Size = new System.Drawing.Size(75, 13);
			this.RepSetting12Plus3RhythmLead.TabIndex = 2;
			this.RepSetting12Plus3RhythmLead.Text = "Rhythm Leads";
			// 
			// RepSettingTwelvePlusOneRadio
			// 
			this.RepSettingTwelvePlusOneRadio.Location = new System.Drawing.Point(12, 112);
			this.RepSettingTwelvePlusOneRadio.Name = "RepSettingTwelvePlusOneRadio";
			this.RepSettingTwelvePlusOneRadio.Size = new System.Drawing.Size(140, 18);
			this.RepSettingTwelvePlusOneRadio.TabIndex = 5;
			this.RepSettingTwelvePlusOneRadio.Text = "12 lead + 1 lead rhythm ";
			this.RepSettingTwelvePlusOneRadio.CheckedChanged += new System.EventHandler(this.RepSettingRestingECGFormatRadio_CheckedChanged);
			// 
			// RepSettingTwelveRadio
			// 
			this.RepSettingTwelveRadio.Location = new System.Drawing.Point(12, 88);
			this.RepSettingTwelveRadio.Name = "RepSettingTwelveRadio";
			this.RepSettingTwelveRadio.Size = new System.Drawing.Size(144, 18);
			this.RepSettingTwelveRadio.TabIndex = 4;
			this.RepSettingTwelveRadio.Text = "12 lead (simultaneous)";
			this.RepSettingTwelveRadio.CheckedChanged += new System.EventHandler(this.RepSettingRestingECGFormatRadio_CheckedChanged);
			// 
			// RepSettingTwelvePlusThreeRadio
			// 
			this.RepSettingTwelvePlusThreeRadio.Location = new System.Drawing.Point(12, 44);
			this.RepSettingTwelvePlusThreeRadio.Name = "RepSettingTwelvePlusThreeRadio";
			this.RepSettingTwelvePlusThreeRadio.Size = new System.Drawing.Size(140, 18);
			this.RepSettingTwelvePlusThreeRadio.TabIndex = 1;
			this.RepSettingTwelvePlusThreeRadio.Text = "12 lead + 3 lead rhythm";
			this.RepSettingTwelvePlusThreeRadio.CheckedChanged += new System.EventHandler(this.RepSettingRestingECGFormatRadio_CheckedChanged);
			// 
			// RepSettingSixByTwoRadio
			// 
			this.RepSettingSixByTwoRadio.Location = new System.Drawing.Point(12, 20);
			this.RepSettingSixByTwoRadio.Name = "RepSettingSixByTwoRadio";
			this.RepSettingSixByTwoRadio.Size = new System.Drawing.Size(104, 18);
			this.RepSettingSixByTwoRadio.TabIndex = 0;
			this.RepSettingSixByTwoRadio.Text = "6x2 12 lead ";
			this.RepSettingSixByTwoRadio.CheckedChanged += new System.EventHandler(this.RepSettingRestingECGFormatRadio_CheckedChanged);
			// 
			// MiscPage
			// 
			this.MiscPage.Controls.Add(this.groupBox20);
			this.MiscPage.Controls.Add(this.groupBox19);
			this.MiscPage.Controls.Add(this.groupBox8);
			this.MiscPage.Controls.Add(this.groupBox7);
			this.MiscPage.Location = new System.Drawing.Point(4, 22);
			this.MiscPage.Name = "MiscPage";
			this.MiscPage.Size = new System.Drawing.Size(476, 382);
			this.MiscPage.TabIndex = 2;
			this.MiscPage.Text = "Misc.";
			// 
			// groupBox20
			// 
			this.groupBox20.Controls.Add(this.RestingECGDisableQuickEdit);
			this.groupBox20.Location = new System.Drawing.Point(16, 136);
			this.groupBox20.Name = "groupBox20";
			this.groupBox20.Size = new System.Drawing.Size(206, 100);
			this.groupBox20.TabIndex = 2;
			this.groupBox20.TabStop = false;
			this.groupBox20.Text = "Resting ECG Review";
			// 
			// RestingECGDisableQuickEdit
			// 
			this.RestingECGDisableQuickEdit.Location = new System.Drawing.Point(12, 36);
			this.RestingECGDisableQuickEdit.Name = "RestingECGDisableQuickEdit";
			this.RestingECGDisableQuickEdit.Size = new System.Drawing.Size(128, 24);
			this.RestingECGDisableQuickEdit.TabIndex = 0;
			this.RestingECGDisableQuickEdit.Text = "Disable Quick Edit";
			// 
			// groupBox19
			// 
			this.groupBox19.Controls.Add(this.RTLeadGroupComboBox);
			this.groupBox19.Controls.Add(this.label44);
			this.groupBox19.Location = new System.Drawing.Point(252, 136);
			this.groupBox19.Name = "groupBox19";
			this.groupBox19.Size = new System.Drawing.Size(206, 100);
			this.groupBox19.TabIndex = 3;
			this.groupBox19.TabStop = false;
			this.groupBox19.Text = "Real Time ECG Display";
			// 
			// RTLeadGroupComboBox
			// 
			this.RTLeadGroupComboBox.Location = new System.Drawing.Point(88, 36);
			this.RTLeadGroupComboBox.Name = "RTLeadGroupComboBox";
			this.RTLeadGroupComboBox.Size = new System.Drawing.Size(108, 21);
			this.RTLeadGroupComboBox.TabIndex = 1;
			this.RTLeadGroupComboBox.Text = "Chest Leads";
			// 
			// label44
			// 
			this.label44.AutoSize = true;
			this.label44.Location = new System.Drawing.Point(12, 40);
			this.label44.Name = "label44";
			this.label44.Size = new System.Drawing.Size(73, 13);
			this.label44.TabIndex = 0;
			this.label44.Text = "Display Leads";
			// 
			// groupBox8
			// 
			this.groupBox8.Controls.Add(this.CabrerraRadio);
			this.groupBox8.Controls.Add(this.StandardRadio);
			this.groupBox8.Location = new System.Drawing.Point(252, 20);
			this.groupBox8.Name = "groupBox8";
			this.groupBox8.Size = new System.Drawing.Size(206, 100);
			this.groupBox8.TabIndex = 1;
			this.groupBox8.TabStop = false;
			this.groupBox8.Text = "ECG Lead Type";
			// 
			// CabrerraRadio
			// 
			this.CabrerraRadio.Location = new System.Drawing.Point(16, 60);
			this.CabrerraRadio.Name = "CabrerraRadio";
			this.CabrerraRadio.Size = new System.Drawing.Size(120, 20);
			this.CabrerraRadio.TabIndex = 1;
			this.CabrerraRadio.Text = "Cabrera";
			this.CabrerraRadio.CheckedChanged += new System.EventHandler(this.LeadType_CheckedChanged);
			// 
			// StandardRadio
			// 
			this.StandardRadio.Checked = true;
			this.StandardRadio.Location = new System.Drawing.Point(16, 28);
			this.StandardRadio.Name = "StandardRadio";
			this.StandardRadio.Size = new System.Drawing.Size(120, 20);
			this.StandardRadio.TabIndex = 0;
			this.StandardRadio.TabStop = true;
			this.StandardRadio.Text = "Standard 12-Lead";
			this.StandardRadio.CheckedChanged += new System.EventHandler(this.LeadType_CheckedChanged);
			// 
			// groupBox7
			// 
			this.groupBox7.Controls.Add(this.TwentyPointRadio);
			this.groupBox7.Controls.Add(this.TenPointRadio);
			this.groupBox7.Location = new System.Drawing.Point(16, 20);
			this.groupBox7.Name = "groupBox7";
			this.groupBox7.Size = new System.Drawing.Size(206, 100);
			this.groupBox7.TabIndex = 0;
			this.groupBox7.TabStop = false;
			this.groupBox7.Text = "Borg Scale Selection";
			// 
			// TwentyPointRadio
			// 
			this.TwentyPointRadio.Location = new System.Drawing.Point(16, 60);
			this.TwentyPointRadio.Name = "TwentyPointRadio";
			this.TwentyPointRadio.Size = new System.Drawing.Size(124, 20);
			this.TwentyPointRadio.TabIndex = 1;
			this.TwentyPointRadio.Text = "20-Point Borg Scale";
			// 
			// TenPointRadio
			// 
			this.TenPointRadio.Checked = true;
			this.TenPointRadio.Location = new System.Drawing.Point(16, 28);
			this.TenPointRadio.Name = "TenPointRadio";
			this.TenPointRadio.Size = new System.Drawing.Size(124, 20);
			this.TenPointRadio.TabIndex = 0;
			this.TenPointRadio.TabStop = true;
			this.TenPointRadio.Text = "10-Point Borg Scale";
			// 
			// HelpBtn
			// 
			this.HelpBtn.Location = new System.Drawing.Point(374, 428);
			this.HelpBtn.Name = "HelpBtn";
			this.HelpBtn.Size = new System.Drawing.Size(75, 23);
			this.HelpBtn.TabIndex = 3;
			this.HelpBtn.Text = "Help";
			this.HelpBtn.Click += new System.EventHandler(this.Help_Click);
			
			// 
			// Cancel
			// 
			this.Cancel.DialogResult = System.Windows.Forms.DialogResult.Cancel;
			this.Cancel.Location = new System.Drawing.Point(212, 428);
			this.Cancel.Name = "Cancel";
			this.Cancel.Size = new System.Drawing.Size(75, 23);
			this.Cancel.TabIndex = 2;
			this.Cancel.Text = "Cancel";
			this.Cancel.Click += new System.EventHandler(this.Cancel_Click);
			// 
			// OK
			// 
			this.OK.DialogResult = System.Windows.Forms.DialogResult.OK;
			this.OK.Location = new System.Drawing.Point(50, 428);
			this.OK.Name = "OK";
			this.OK.Size = new System.Drawing.Size(75, 23);
			this.OK.TabIndex = 1;
			this.OK.Text = "OK";
			
			// 
			// ProfilesForm
			// 
			this.AutoScaleBaseSize = new System.Drawing.Size(5, 13);
			this.ClientSize = new System.Drawing.Size(500, 459);
			this.ControlBox = false;
			this.Controls.Add(this.HelpBtn);
			this.Controls.Add(this.Cancel);
			this.Controls.Add(this.OK);
			this.Controls.Add(this.tabControl1);
			this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
			this.MaximizeBox = false;
			this.MinimizeBox = false;
			this.Name = "ProfilesForm";
			this.ShowInTaskbar = false;
			this.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide;
			this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
			this.Text = "Profile Settings for User Profile";
			this.Closing += new System.ComponentModel.CancelEventHandler(this.ProfilesForm_Closing);
			this.HelpRequested += new System.Windows.Forms.HelpEventHandler(this.ProfilesForm_HelpRequested);
			this.tabControl1.ResumeLayout(false);
			this.GeneralPage.ResumeLayout(false);
			this.GeneralPage.PerformLayout();
			this.groupBox13.ResumeLayout(false);
			this.groupBox12.ResumeLayout(false);
			this.STPage.ResumeLayout(false);
			this.groupBox3.ResumeLayout(false);
			this.groupBox3.PerformLayout();
			this.groupBox2.ResumeLayout(false);
			this.groupBox1.ResumeLayout(false);
			this.PreExercisePage.ResumeLayout(false);
			this.ExercisePage.ResumeLayout(false);
			this.ExercisePage.PerformLayout();
			this.groupBox15.ResumeLayout(false);
			this.groupBox15.PerformLayout();
			this.groupBox14.ResumeLayout(false);
			this.groupBox14.PerformLayout();
			this.RecoveryPage.ResumeLayout(false);
			this.RecoveryPage.PerformLayout();
			this.StopTreadmillGroup.ResumeLayout(false);
			this.StopTreadmillGroup.PerformLayout();
			this.RecoveryCoolDownGroup.ResumeLayout(false);
			this.RecoveryCoolDownGroup.PerformLayout();
			this.groupBox17.ResumeLayout(false);
			this.groupBox17.PerformLayout();
			this.groupBox16.ResumeLayout(false);
			this.groupBox16.PerformLayout();
			this.HrMetsPage.ResumeLayout(false);
			this.groupBox6.ResumeLayout(false);
			this.groupBox6.PerformLayout();
			this.groupBox5.ResumeLayout(false);
			this.groupBox5.PerformLayout();
			this.groupBox4.ResumeLayout(false);
			this.groupBox4.PerformLayout();
			this.ReportsPrintingPage.ResumeLayout(false);
			this.ReportPagesGroup.ResumeLayout(false);
			this.panel2.ResumeLayout(false);
			this.panel1.ResumeLayout(false);
			this.ReportSettingsPage.ResumeLayout(false);
			this.groupBox18.ResumeLayout(false);
			this.groupBox18.PerformLayout();
			this.groupBox11.ResumeLayout(false);
			this.groupBox11.PerformLayout();
			this.groupBox10.ResumeLayout(false);
			this.groupBox9.ResumeLayout(false);
			this.groupBox9.PerformLayout();
			this.groupBox21.ResumeLayout(false);
			this.groupBox21.PerformLayout();
			this.MiscPage.ResumeLayout(false);
			this.groupBox20.ResumeLayout(false);
			this.groupBox19.ResumeLayout(false);
			this.groupBox19.PerformLayout();
			this.groupBox8.ResumeLayout(false);
			this.groupBox7.ResumeLayout(false);
			this.ResumeLayout(false);

		}

	}
}
