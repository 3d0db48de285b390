/*
 * Windows Forms dialog that gathers patient details, risk factors and exercise test results,
 * checks them, and hands them to StressReport to fill in a Duke treadmill score and a CAD
 * probability. Pressing Calculate runs GetFormData, which copies choices into the shared
 * m_PatientData and the m_ fields and checks each box with DDV_Int or DDV_Dbl; the first bad box
 * throws and stops the run. The Bruce Protocol check box decides whether exercise minutes or METS
 * can be typed. While it is on, each change to the minutes box refills METS through the Bruce
 * stage conversion.
 */
using System;
using System.Drawing;
using System.ComponentModel;
using System.Windows.Forms;

using DORDEREX.Stress;

namespace DORDEREX.Stress
{
	internal class CadCalcForm : System.Windows.Forms.Form
	{
		private System.Windows.Forms.GroupBox AnginaHistoryGroup;
		private System.Windows.Forms.RadioButton NoneRadio;
		private System.Windows.Forms.RadioButton NonCardiacRadio;
		private System.Windows.Forms.RadioButton ProbableAtypicalRadio;
		private System.Windows.Forms.RadioButton DefiniteTypicalRadio;
		private System.Windows.Forms.GroupBox ECGStatusGroup;
		private System.Windows.Forms.RadioButton RadioEcgAbnormal;
		private System.Windows.Forms.RadioButton RadioEcgNormal;
		private System.Windows.Forms.GroupBox groupBox3;
		private System.Windows.Forms.CheckBox CheckObesity;
		private System.Windows.Forms.CheckBox CheckHighCholesterol;
		private System.Windows.Forms.CheckBox CheckHypertension;
		private System.Windows.Forms.GroupBox EstrogenStatusGroup;
		private System.Windows.Forms.RadioButton RadioEstrogenNegative;
		private System.Windows.Forms.RadioButton RadioEstrogenPositive;
		private System.Windows.Forms.GroupBox RiskFactorsGroup;
		private System.Windows.Forms.GroupBox TestResultsGroup;
		private System.Windows.Forms.Label MetsLabel;
		private System.Windows.Forms.TextBox MetsEdit;
		private System.Windows.Forms.Label ExerciseMinutesLabel;
		private System.Windows.Forms.CheckBox BruceCheckBox;
		private System.Windows.Forms.TextBox ExerMinutesEdit;
		private System.Windows.Forms.Label label1;
		private System.Windows.Forms.TextBox RestingStmm;
		private System.Windows.Forms.Label ExerStLevelLabel;
		private System.Windows.Forms.Label ExerStSlopeLabel;
		private System.Windows.Forms.TextBox ExerStLevelEdit;
		private System.Windows.Forms.TextBox ExerStSlopeEdit;
		private System.Windows.Forms.Label ExerHrLabel;
		private System.Windows.Forms.TextBox ExerHrEdit;
		private System.Windows.Forms.GroupBox ChestPainGroup;
		private System.Windows.Forms.RadioButton TestLimitedRadio;
		private System.Windows.Forms.RadioButton AnginaOccurredRadio;
		private System.Windows.Forms.RadioButton NoAnginaRadio;
		private System.Windows.Forms.GroupBox PatientDataGroup;
		private System.Windows.Forms.Label AgeLabel;
		private System.Windows.Forms.TextBox AgeEdit;
		private System.Windows.Forms.Label HeightLabel;
		private System.Windows.Forms.TextBox HeightEdit;
		private System.Windows.Forms.Label WeightLabel;
		private System.Windows.Forms.TextBox WeightEdit;
		private System.Windows.Forms.GroupBox SexGroup;
		private System.Windows.Forms.RadioButton MaleRadio;
		private System.Windows.Forms.RadioButton FemaleRadio;
		private System.Windows.Forms.TextBox DtsEdit;
		private System.Windows.Forms.TextBox CadProbEdit;
		private System.Windows.Forms.Label DtsLabel;
		private System.Windows.Forms.Label CadProbLabel;
		private System.Windows.Forms.Button Calculate;
		private System.Windows.Forms.Button OK;

		/// <summary>
		/// Required designer variable.
		/// </summary>
		private System.ComponentModel.Container components = null;

		/// <summary>
		/// Created once in the constructor and refilled on every Calculate, so values from an
		/// earlier run stay until overwritten.
		/// </summary>
		private PatientData m_PatientData;
		private ChestPainLevel m_Cpl;
		private int m_Age;
		private double m_Height;
		private double m_Weight;
		private double m_ExerciseMinutes;
		private int m_Mets;
		private double m_RestingStLevel;
		private double m_ExerciseStLevel;
		private double m_ExerciseStSlope;
		/// <summary>
		/// Starts true to match the check box state that CadCalcForm_Load sets.
		/// </summary>
		private bool m_BruceProtocol = true;
		private System.Windows.Forms.CheckBox DiabetesCheck;
		private System.Windows.Forms.GroupBox SmokingGroup;
		private System.Windows.Forms.CheckBox SmokerCheck;
		private System.Windows.Forms.Label CigsDayLabel;
		private System.Windows.Forms.TextBox CigsPerDay;
		private System.Windows.Forms.Label YearsLabel;
		private System.Windows.Forms.TextBox SmokerYears;
		private int m_ExerciseHr;

		public CadCalcForm()
		{
			//
			// Required for Windows Form Designer support
			//
			InitializeComponent();

			m_PatientData = new PatientData();


		}

		/// <summary>
		/// Clean up any resources being used.
		/// </summary>
		protected override void Dispose(bool disposing)
		{
			// components is only released on an explicit Dispose, not when finalizing.
			if (disposing)
			{
				if (components != null) 
				{
					components.Dispose();
				}
			}
			base.Dispose(disposing);
		}


		#region Windows Form Designer generated code
		/// <summary>
		/// Required method for Designer support - do not modify
		/// the contents of this method with the code editor.
		/// </summary>
		private void InitializeComponent()
		{
			this.AnginaHistoryGroup = new System.Windows.Forms.GroupBox();
			this.NoneRadio = new System.Windows.Forms.RadioButton();
			this.NonCardiacRadio = new System.Windows.Forms.RadioButton();
			this.ProbableAtypicalRadio = new System.Windows.Forms.RadioButton();
			this.DefiniteTypicalRadio = new System.Windows.Forms.RadioButton();
			this.ECGStatusGroup = new System.Windows.Forms.GroupBox();
			this.RadioEcgAbnormal = new System.Windows.Forms.RadioButton();
			this.RadioEcgNormal = new System.Windows.Forms.RadioButton();
			this.groupBox3 = new System.Windows.Forms.GroupBox();
			this.DiabetesCheck = new System.Windows.Forms.CheckBox();
			this.CheckObesity = new System.Windows.Forms.CheckBox();
			this.CheckHighCholesterol = new System.Windows.Forms.CheckBox();
			this.CheckHypertension = new System.Windows.Forms.CheckBox();
			this.EstrogenStatusGroup = new System.Windows.Forms.GroupBox();
			this.RadioEstrogenNegative = new System.Windows.Forms.RadioButton();
			this.RadioEstrogenPositive = new System.Windows.Forms.RadioButton();
			this.RiskFactorsGroup = new System.Windows.Forms.GroupBox();
			this.SmokingGroup = new System.Windows.Forms.GroupBox();
			this.SmokerYears = new System.Windows.Forms.TextBox();
			this.YearsLabel = new System.Windows.Forms.Label();
			this.CigsPerDay = new System.Windows.Forms.TextBox();
			this.CigsDayLabel = new System.Windows.Forms.Label();
			this.SmokerCheck = new System.Windows.Forms.CheckBox();
			this.TestResultsGroup = new System.Windows.Forms.GroupBox();
			this.ChestPainGroup = new System.Windows.Forms.GroupBox();
			this.TestLimitedRadio = new System.Windows.Forms.RadioButton();
			this.AnginaOccurredRadio = new System.Windows.Forms.RadioButton();
			this.NoAnginaRadio = new System.Windows.Forms.RadioButton();
			this.ExerHrEdit = new System.Windows.Forms.TextBox();
			this.ExerHrLabel = new System.Windows.Forms.Label();
			this.ExerStSlopeEdit = new System.Windows.Forms.TextBox();
			this.ExerStLevelEdit = new System.Windows.Forms.TextBox();
			this.ExerStSlopeLabel = new System.Windows.Forms.Label();
			this.ExerStLevelLabel = new System.Windows.Forms.Label();
			this.RestingStmm = new System.Windows.Forms.TextBox();
			this.label1 = new System.Windows.Forms.Label();
			this.ExerMinutesEdit = new System.Windows.Forms.TextBox();
			this.BruceCheckBox = new System.Windows.Forms.CheckBox();
			this.ExerciseMinutesLabel = new System.Windows.Forms.Label();
			this.MetsEdit = new System.Windows.Forms.TextBox();
			this.MetsLabel = new System.Windows.Forms.Label();
			this.PatientDataGroup = new System.Windows.Forms.GroupBox();
			this.SexGroup = new System.Windows.Forms.GroupBox();
			this.FemaleRadio = new System.Windows.Forms.RadioButton();
			this.MaleRadio = new System.Windows.Forms.RadioButton();
			this.WeightEdit = new System.Windows.Forms.TextBox();
			this.WeightLabel = new System.Windows.Forms.Label();
			this.HeightEdit = new System.Windows.Forms.TextBox();
			this.HeightLabel = new System.Windows.Forms.Label();
			this.AgeEdit = new System.Windows.Forms.TextBox();
			this.AgeLabel = new System.Windows.Forms.Label();
			this.DtsEdit = new System.Windows.Forms.TextBox();
			this.CadProbEdit = new System.Windows.Forms.TextBox();
			this.DtsLabel = new System.Windows.Forms.Label();
			this.CadProbLabel = new System.Windows.Forms.Label();
			this.Calculate = new System.Windows.Forms.Button();
			this.OK = new System.Windows.Forms.Button();
			this.AnginaHistoryGroup.SuspendLayout();
			this.ECGStatusGroup.SuspendLayout();
			this.groupBox3.SuspendLayout();
			this.EstrogenStatusGroup.SuspendLayout();
			this.RiskFactorsGroup.SuspendLayout();
			this.SmokingGroup.SuspendLayout();
			this.TestResultsGroup.SuspendLayout();
			this.ChestPainGroup.SuspendLayout();
			this.PatientDataGroup.SuspendLayout();
			this.SexGroup.SuspendLayout();
			this.SuspendLayout();
			// 
			// AnginaHistoryGroup
			// 
			this.AnginaHistoryGroup.Controls.Add(this.NoneRadio);
			this.AnginaHistoryGroup.Controls.Add(this.NonCardiacRadio);
			this.AnginaHistoryGroup.Controls.Add(this.ProbableAtypicalRadio);
			this.AnginaHistoryGroup.Controls.Add(this.DefiniteTypicalRadio);
			this.AnginaHistoryGroup.Location = new System.Drawing.Point(16, 28);
			this.AnginaHistoryGroup.Name = "AnginaHistoryGroup";
			this.AnginaHistoryGroup.Size = new System.Drawing.Size(144, 132);
			this.AnginaHistoryGroup.TabIndex = 23;
			this.AnginaHistoryGroup.TabStop = false;
			this.AnginaHistoryGroup.Text = "History Of Angina";
			// 
			// NoneRadio
			// 
			this.NoneRadio.Location = new System.Drawing.Point(12, 24);
			this.NoneRadio.Name = "NoneRadio";
			this.NoneRadio.Size = new System.Drawing.Size(120, 20);
			this.NoneRadio.TabIndex = 9;
			this.NoneRadio.Text = "None";
			// 
			// NonCardiacRadio
			// 
			this.NonCardiacRadio.Location = new System.Drawing.Point(12, 48);
			this.NonCardiacRadio.Name = "NonCardiacRadio";
			this.NonCardiacRadio.Size = new System.Drawing.Size(124, 20);
			this.NonCardiacRadio.TabIndex = 8;
			this.NonCardiacRadio.Text = "Non-cardiac Pain";
			// 
			// ProbableAtypicalRadio
			// 
			this.ProbableAtypicalRadio.Location = new System.Drawing.Point(12, 72);
			this.ProbableAtypicalRadio.Name = "ProbableAtypicalRadio";
			this.ProbableAtypicalRadio.Size = new System.Drawing.Size(124, 20);
			this.ProbableAtypicalRadio.TabIndex = 7;
			this.ProbableAtypicalRadio.Text = "Probable or Atypical";
			// 
			// DefiniteTypicalRadio
			// 
			this.DefiniteTypicalRadio.Location = new System.Drawing.Point(12, 96);
			this.DefiniteTypicalRadio.Name = "DefiniteTypicalRadio";
			this.DefiniteTypicalRadio.Size = new System.Drawing.Size(124, 20);
			this.DefiniteTypicalRadio.TabIndex = 6;
			this.DefiniteTypicalRadio.Text = "Definite or Typical";
			// 
			// ECGStatusGroup
			// 
			this.ECGStatusGroup.Controls.Add(this.RadioEcgAbnormal);
			this.ECGStatusGroup.Controls.Add(this.RadioEcgNormal);
			this.ECGStatusGroup.Location = new System.Drawing.Point(16, 168);
			this.ECGStatusGroup.Name = "ECGStatusGroup";
			this.ECGStatusGroup.Size = new System.Drawing.Size(208, 80);
			this.ECGStatusGroup.TabIndex = 22;
			this.ECGStatusGroup.TabStop = false;
			this.ECGStatusGroup.Text = "Resting ECG Status";
			// 
			// RadioEcgAbnormal
			// 
			this.RadioEcgAbnormal.Location = new System.Drawing.Point(16, 52);
			this.RadioEcgAbnormal.Name = "RadioEcgAbnormal";
			this.RadioEcgAbnormal.Size = new System.Drawing.Size(168, 16);
			this.RadioEcgAbnormal.TabIndex = 16;
			this.RadioEcgAbnormal.Text = "QRS or ST-T Abnormalities";
			// 
			// RadioEcgNormal
			// 
			this.RadioEcgNormal.Location = new System.Drawing.Point(16, 24);
			this.RadioEcgNormal.Name = "RadioEcgNormal";
			this.RadioEcgNormal.Size = new System.Drawing.Size(104, 16);
			this.RadioEcgNormal.TabIndex = 15;
			this.RadioEcgNormal.Text = "Normal";
			// 
			// groupBox3
			// 
			this.groupBox3.Controls.Add(this.DiabetesCheck);
			this.groupBox3.Controls.Add(this.CheckObesity);
			this.groupBox3.Controls.Add(this.CheckHighCholesterol);
			this.groupBox3.Controls.Add(this.CheckHypertension);
			this.groupBox3.Location = new System.Drawing.Point(164, 28);
			this.groupBox3.Name = "groupBox3";
			this.groupBox3.Size = new System.Drawing.Size(144, 132);
			this.groupBox3.TabIndex = 21;
			this.groupBox3.TabStop = false;
			this.groupBox3.Text = "Risk Factors";
			// 
			// DiabetesCheck
			// 
			this.DiabetesCheck.Location = new System.Drawing.Point(12, 96);
			this.DiabetesCheck.Name = "DiabetesCheck";
			this.DiabetesCheck.Size = new System.Drawing.Size(104, 20);
			this.DiabetesCheck.TabIndex = 13;
			this.DiabetesCheck.Text = "Diabetes";
			// 
			// CheckObesity
			// 
			this.CheckObesity.Location = new System.Drawing.Point(12, 72);
			this.CheckObesity.Name = "CheckObesity";
			this.CheckObesity.Size = new System.Drawing.Size(104, 16);
			this.CheckObesity.TabIndex = 12;
			this.CheckObesity.Text = "Obesity";
			// 
			// CheckHighCholesterol
			// 
			this.CheckHighCholesterol.Location = new System.Drawing.Point(12, 48);
			this.CheckHighCholesterol.Name = "CheckHighCholesterol";
			this.CheckHighCholesterol.Size = new System.Drawing.Size(120, 16);
			this.CheckHighCholesterol.TabIndex = 11;
			this.CheckHighCholesterol.Text = "High Cholesterol";
			// 
			// CheckHypertension
			// 
			this.CheckHypertension.Location = new System.Drawing.Point(12, 24);
			this.CheckHypertension.Name = "CheckHypertension";
			this.CheckHypertension.Size = new System.Drawing.Size(104, 16);
			this.CheckHypertension.TabIndex = 10;
			this.CheckHypertension.Text = "Hypertension";
			// 
			// EstrogenStatusGroup
			// 
			this.EstrogenStatusGroup.Controls.Add(this.RadioEstrogenNegative);
			this.EstrogenStatusGroup.Controls.Add(this.RadioEstrogenPositive);
			this.EstrogenStatusGroup.Location = new System.Drawing.Point(236, 168);
			this.EstrogenStatusGroup.Name = "EstrogenStatusGroup";
			this.EstrogenStatusGroup.Size = new System.Drawing.Size(120, 80);
			this.EstrogenStatusGroup.TabIndex = 20;
			this.EstrogenStatusGroup.TabStop = false;
			this.EstrogenStatusGroup.Text = "Estrogen Status";
			this.EstrogenStatusGroup.Visible = false;
			// 
			// RadioEstrogenNegative
			// 
			this.RadioEstrogenNegative.Location = new System.Drawing.Point(16, 48);
			this.RadioEstrogenNegative.Name = "RadioEstrogenNegative";
			this.RadioEstrogenNegative.Size = new System.Drawing.Size(88, 16);
			this.RadioEstrogenNegative.TabIndex = 18;
			this.RadioEstrogenNegative.Text = "Negative";
			// 
			// RadioEstrogenPositive
			// 
			this.RadioEstrogenPositive.Location = new System.Drawing.Point(16, 20);
			this.RadioEstrogenPositive.Name = "RadioEstrogenPositive";
			this.RadioEstrogenPositive.Size = new System.Drawing.Size(88, 16);
			this.RadioEstrogenPositive.TabIndex = 17;
			this.RadioEstrogenPositive.Text = "Positive";
			// 
			// RiskFactorsGroup
			// 
			this.RiskFactorsGroup.Controls.Add(this.SmokingGroup);
			this.RiskFactorsGroup.Controls.Add(this.AnginaHistoryGroup);
			this.RiskFactorsGroup.Controls.Add(this.EstrogenStatusGroup);
			this.RiskFactorsGroup.Controls.Add(this.groupBox3);
			this.RiskFactorsGroup.Controls.Add(this.ECGStatusGroup);
			this.RiskFactorsGroup.Location = new System.Drawing.Point(200, 16);
			this.RiskFactorsGroup.Name = "RiskFactorsGroup";
			this.RiskFactorsGroup.Size = new System.Drawing.Size(492, 260);
			this.RiskFactorsGroup.TabIndex = 24;
			this.RiskFactorsGroup.TabStop = false;
			this.RiskFactorsGroup.Text = "Risk Factors";
			// 
			// SmokingGroup
			// 
			this.SmokingGroup.Controls.Add(this.SmokerYears);
			this.SmokingGroup.Controls.Add(this.YearsLabel);
			this.SmokingGroup.Controls.Add(this.CigsPerDay);
			this.SmokingGroup.Controls.Add(this.CigsDayLabel);
			this.SmokingGroup.Controls.Add(this.SmokerCheck);
			this.SmokingGroup.Location = new System.Drawing.Point(312, 28);
			this.SmokingGroup.Name = "SmokingGroup";
			this.SmokingGroup.Size = new System.Drawing.Size(164, 132);
			this.SmokingGroup.TabIndex = 24;
			this.SmokingGroup.TabStop = false;
			this.SmokingGroup.Text = "SmokingHistory";
			// 
			// SmokerYears
			// 
			this.SmokerYears.Location = new System.Drawing.Point(96, 72);
			this.SmokerYears.Name = "SmokerYears";
			this.SmokerYears.Size = new System.Drawing.Size(44, 20);
			this.SmokerYears.TabIndex = 4;
			this.SmokerYears.Text = "0";
			// 
			// YearsLabel
			// 
			this.YearsLabel.Location = new System.Drawing.Point(28, 72);
			this.YearsLabel.Name = "YearsLabel";
			this.YearsLabel.Size = new System.Drawing.Size(48, 16);
			this.YearsLabel.TabIndex = 3;
			this.YearsLabel.Text = "Years";
			// 
			// CigsPerDay
			// 
			this.CigsPerDay.Location = new System.Drawing.Point(96, 48);
			this.CigsPerDay.Name = "CigsPerDay";
			this.CigsPerDay.Size = new System.Drawing.Size(44, 20);
			this.CigsPerDay.TabIndex = 2;
			this.CigsPerDay.Text = "0";
			// 
			// CigsDayLabel
			// 
			this.CigsDayLabel.Location = new System.Drawing.Point(28, 48);
			this.CigsDayLabel.Name = "CigsDayLabel";
			this.CigsDayLabel.Size = new System.Drawing.Size(60, 16);
			this.CigsDayLabel.TabIndex = 1;
			this.CigsDayLabel.Text = "Cigs/Day";
			// 
			// SmokerCheck
			// 
			this.SmokerCheck.Location = new System.Drawing.Point(16, 24);
			this.SmokerCheck.Name = "SmokerCheck";
			this.SmokerCheck.Size = new System.Drawing.Size(104, 20);
			this.SmokerCheck.TabIndex = 0;
			this.SmokerCheck.Text = "Smoker";
			// 
			// TestResultsGroup
			// 
			this.TestResultsGroup.Controls.Add(this.ChestPainGroup);
			this.TestResultsGroup.Controls.Add(this.ExerHrEdit);
			this.TestResultsGroup.Controls.Add(this.ExerHrLabel);
			this.TestResultsGroup.Controls.Add(this.ExerStSlopeEdit);
			this.TestResultsGroup.Controls.Add(this.ExerStLevelEdit);
			this.TestResultsGroup.Controls.Add(this.ExerStSlopeLabel);
			this.TestResultsGroup.Controls.Add(this.ExerStLevelLabel);
			this.TestResultsGroup.Controls.Add(this.RestingStmm);
			this.TestResultsGroup.Controls.Add(this.label1);
			this.TestResultsGroup.Controls.Add(this.ExerMinutesEdit);
			this.TestResultsGroup.Controls.Add(this.BruceCheckBox);
			this.TestResultsGroup.Controls.Add(this.ExerciseMinutesLabel);
			this.TestResultsGroup.Controls.Add(this.MetsEdit);
			this.TestResultsGroup.Controls.Add(this.MetsLabel);
			this.TestResultsGroup.Location = new System.Drawing.Point(8, 288);
			this.TestResultsGroup.Name = "TestResultsGroup";
			this.TestResultsGroup.Size = new System.Drawing.Size(632, 152);
			this.TestResultsGroup.TabIndex = 25;
			this.TestResultsGroup.TabStop = false;
			this.TestResultsGroup.Text = "Exercise Test Results";
			// 
			// ChestPainGroup
			// 
			this.ChestPainGroup.Controls.Add(this.TestLimitedRadio);
			this.ChestPainGroup.Controls.Add(this.AnginaOccurredRadio);
			this.ChestPainGroup.Controls.Add(this.NoAnginaRadio);
			this.ChestPainGroup.Location = new System.Drawing.Point(412, 16);
			this.ChestPainGroup.Name = "ChestPainGroup";
			this.ChestPainGroup.Size = new System.Drawing.Size(204, 116);
			this.ChestPainGroup.TabIndex = 13;
			this.ChestPainGroup.TabStop = false;
			this.ChestPainGroup.Text = "Level Of Chest Pain";
			// 
			// TestLimitedRadio
			// 
			this.TestLimitedRadio.Location = new System.Drawing.Point(12, 76);
			this.TestLimitedRadio.Name = "TestLimitedRadio";
			this.TestLimitedRadio.Size = new System.Drawing.Size(140, 24);
			this.TestLimitedRadio.TabIndex = 28;
			this.TestLimitedRadio.Text = "Test Limited By Angina";
			// 
			// AnginaOccurredRadio
			// 
			this.AnginaOccurredRadio.Location = new System.Drawing.Point(12, 48);
			this.AnginaOccurredRadio.Name = "AnginaOccurredRadio";
			this.AnginaOccurredRadio.Size = new System.Drawing.Size(176, 24);
			this.AnginaOccurredRadio.TabIndex = 27;
			this.AnginaOccurredRadio.Text = "Angina Occurred During Test";
			// 
			// NoAnginaRadio
			// 
			this.NoAnginaRadio.Location = new System.Drawing.Point(12, 24);
			this.NoAnginaRadio.Name = "NoAnginaRadio";
			this.NoAnginaRadio.Size = new System.Drawing.Size(104, 20);
			this.NoAnginaRadio.TabIndex = 26;
			this.NoAnginaRadio.Text = "No Angina";
			// 
			// ExerHrEdit
			// 
			this.ExerHrEdit.Location = new System.Drawing.Point(356, 108);
			this.ExerHrEdit.Name = "ExerHrEdit";
			this.ExerHrEdit.Size = new System.Drawing.Size(44, 20);
			this.ExerHrEdit.TabIndex = 9;
			this.ExerHrEdit.Text = "";
			// 
			// ExerHrLabel
			// 
			this.ExerHrLabel.Location = new System.Drawing.Point(192, 108);
			this.ExerHrLabel.Name = "ExerHrLabel";
			this.ExerHrLabel.Size = new System.Drawing.Size(152, 23);
			this.ExerHrLabel.TabIndex = 11;
			this.ExerHrLabel.Text = "Exercise HR (BPM)";
			this.ExerHrLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
			// 
			// ExerStSlopeEdit
			// 
			this.ExerStSlopeEdit.Location = new System.Drawing.Point(356, 80);
			this.ExerStSlopeEdit.Name = "ExerStSlopeEdit";
			this.ExerStSlopeEdit.Size = new System.Drawing.Size(44, 20);
			this.ExerStSlopeEdit.TabIndex = 8;
			this.ExerStSlopeEdit.Text = "";
			// 
			// ExerStLevelEdit
			// 
			this.ExerStLevelEdit.Location = new System.Drawing.Point(356, 52);
			this.ExerStLevelEdit.Name = "ExerStLevelEdit";
			this.ExerStLevelEdit.Size = new System.Drawing.Size(44, 20);
			this.ExerStLevelEdit.TabIndex = 7;
			this.ExerStLevelEdit.Text = "";
			// 
			// ExerStSlopeLabel
			// 
			this.ExerStSlopeLabel.Location = new System.Drawing.Point(192, 80);
			this.ExerStSlopeLabel.Name = "ExerStSlopeLabel";
			this.ExerStSlopeLabel.Size = new System.Drawing.Size(152, 23);
			this.ExerStSlopeLabel.TabIndex = 8;
			this.ExerStSlopeLabel.Text = "Exercise ST Slope (mv/sec)";
			this.ExerStSlopeLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
			// 
			// ExerStLevelLabel
			// 
			this.ExerStLevelLabel.Location = new System.Drawing.Point(192, 52);
			this.ExerStLevelLabel.Name = "ExerStLevelLabel";
			this.ExerStLevelLabel.Size = new System.Drawing.Size(132, 23);
			this.ExerStLevelLabel.TabIndex = 7;
			this.ExerStLevelLabel.Text = "Exercise ST Level (mm)";
			this.ExerStLevelLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
			// 
			// RestingStmm
			// 
			this.RestingStmm.Location = new System.Drawing.Point(356, 24);
			this.RestingStmm.Name = "RestingStmm";
			this.RestingStmm.Size = new System.Drawing.Size(44, 20);
			this.RestingStmm.TabIndex = 6;
			this.RestingStmm.Text = "";
			// 
			// label1
			// 
			this.label1.Location = new System.Drawing.Point(192, 24);
			this.label1.Name = "label1";
			this.label1.Size = new System.Drawing.Size(120, 23);
			this.label1.TabIndex = 5;
			this.label1.Text = "Resting ST Level (mm)";
			this.label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
			// 
			// ExerMinutesEdit
			// 
			this.ExerMinutesEdit.Location = new System.Drawing.Point(136, 52);
			this.ExerMinutesEdit.Name = "ExerMinutesEdit";
			this.ExerMinutesEdit.Size = new System.Drawing.Size(36, 20);
			this.ExerMinutesEdit.TabIndex = 4;
			this.ExerMinutesEdit.Text = "";
			this.ExerMinutesEdit.KeyPress += new System.Windows.Forms.KeyPressEventHandler(this.OnKeyPress);
			this.ExerMinutesEdit.TextChanged += new System.EventHandler(this.ExerMinutesEdit_TextChanged);
			// 
			// BruceCheckBox
			// 
			this.BruceCheckBox.Location = new System.Drawing.Point(16, 24);
			this.BruceCheckBox.Name = "BruceCheckBox";
			this.BruceCheckBox.TabIndex = 19;
			this.BruceCheckBox.Text = "Bruce Protocol";
			this.BruceCheckBox.Click += new System.EventHandler(this.BruceCheckBox_Click);
			// 
			// ExerciseMinutesLabel
			// 
			this.ExerciseMinutesLabel.Location = new System.Drawing.Point(36, 52);
			this.ExerciseMinutesLabel.Name = "ExerciseMinutesLabel";
			this.ExerciseMinutesLabel.Size = new System.Drawing.Size(96, 24);
			this.ExerciseMinutesLabel.TabIndex = 2;
			this.ExerciseMinutesLabel.Text = "Exercise Minutes";
			this.ExerciseMinutesLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
			// 
			// MetsEdit
			// 
			this.MetsEdit.Location = new System.Drawing.Point(84, 88);
			this.MetsEdit.Name = "MetsEdit";
			this.MetsEdit.Size = new System.Drawing.Size(40, 20);
			this.MetsEdit.TabIndex = 5;
			this.MetsEdit.Text = "";
			this.MetsEdit.KeyPress += new System.Windows.Forms.KeyPressEventHandler(this.OnKeyPress);
			// 
			// MetsLabel
			// 
			this.MetsLabel.Location = new System.Drawing.Point(16, 88);
			this.MetsLabel.Name = "MetsLabel";
			this.MetsLabel.Size = new System.Drawing.Size(64, 20);
			this.MetsLabel.TabIndex = 0;
			this.MetsLabel.Text = "METS";
			this.MetsLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
			// 
			// PatientDataGroup
			// 
			this.PatientDataGroup.Controls.Add(this.SexGroup);
			this.PatientDataGroup.Controls.Add(this.WeightEdit);
			this.PatientDataGroup.Controls.Add(this.WeightLabel);
			this.PatientDataGroup.Controls.Add(this.HeightEdit);
			this.PatientDataGroup.Controls.Add(this.HeightLabel);
			this.PatientDataGroup.Controls.Add(this.AgeEdit);
			this.PatientDataGroup.Controls.Add(this.AgeLabel);
			this.PatientDataGroup.Location = new System.Drawing.Point(12, 16);
			this.PatientDataGroup.Name = "PatientDataGroup";
			this.PatientDataGroup.Size = new System.Drawing.Size(180, 260);
			this.PatientDataGroup.TabIndex = 26;
			this.PatientDataGroup.TabStop = false;
			this.PatientDataGroup.Text = "Patient Data";
			// 
			// SexGroup
			// 
			this.SexGroup.Controls.Add(this.FemaleRadio);
			this.SexGroup.Controls.Add(this.MaleRadio);
			this.SexGroup.Location = new System.Drawing.Point(12, 120);
			this.SexGroup.Name = "SexGroup";
			this.SexGroup.Size = new System.Drawing.Size(128, 88);
			this.SexGroup.TabIndex = 6;
			this.SexGroup.TabStop = false;
			this.SexGroup.Text = "Sex";
			// 
			// FemaleRadio
			// 
			this.FemaleRadio.Location = new System.Drawing.Point(16, 52);
			this.FemaleRadio.Name = "FemaleRadio";
			this.FemaleRadio.Size = new System.Drawing.Size(104, 20);
			this.FemaleRadio.TabIndex = 5;
			this.FemaleRadio.Text = "Female";
			this.FemaleRadio.Click += new System.EventHandler(this.FemaleRadio_Click);
			// 
			// MaleRadio
			// 
			this.MaleRadio.Location = new System.Drawing.Point(16, 20);
			this.MaleRadio.Name = "MaleRadio";
			this.MaleRadio.Size = new System.Drawing.Size(104, 20);
			this.MaleRadio.TabIndex = 4;
			this.MaleRadio.Text = "Male";
			this.MaleRadio.Click += new System.EventHandler(this.MaleRadio_Click);
			// 
			// WeightEdit
			// 
			this.WeightEdit.Location = new System.Drawing.Point(120, 84);
			this.WeightEdit.Name = "WeightEdit";
			this.WeightEdit.Size = new System.Drawing.Size(44, 20);
			this.WeightEdit.TabIndex = 3;
			this.WeightEdit.Text = "";
			this.WeightEdit.KeyPress += new System.Windows.Forms.KeyPressEventHandler(this.OnKeyPress);
			// 
			// WeightLabel
			// 
			this.WeightLabel.Location = new System.Drawing.Point(12, 84);
			this.WeightLabel.Name = "WeightLabel";
			this.WeightLabel.TabIndex = 4;
			this.WeightLabel.Text = "Weight (lbs.)";
			this.WeightLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
			// 
			// HeightEdit
			// 
			this.HeightEdit.Location = new System.Drawing.Point(120, 56);
			this.HeightEdit.Name = "HeightEdit";
			this.HeightEdit.Size = new System.Drawing.Size(44, 20);
			this.HeightEdit.TabIndex = 2;
			this.HeightEdit.Text = "";
			this.HeightEdit.KeyPress += new System.Windows.Forms.KeyPressEventHandler(this.OnKeyPress);
			// 
			// HeightLabel
			// 
			this.HeightLabel.Location = new System.Drawing.Point(12, 56);
			this.HeightLabel.Name = "HeightLabel";
			this.HeightLabel.TabIndex = 2;
			this.HeightLabel.Text = "Height (inches)";
			this.HeightLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
			// 
			// AgeEdit
			// 
			this.AgeEdit.Location = new System.Drawing.Point(120, 28);
			this.AgeEdit.Name = "AgeEdit";
			this.AgeEdit.Size = new System.Drawing.Size(44, 20);
			this.AgeEdit.TabIndex = 1;
			this.AgeEdit.Text = "";
			this.AgeEdit.KeyPress += new System.Windows.Forms.KeyPressEventHandler(this.OnKeyPress);
			// 
			// AgeLabel
			// 
			this.AgeLabel.Location = new System.Drawing.Point(12, 28);
			this.AgeLabel.Name = "AgeLabel";
			this.AgeLabel.TabIndex = 0;
			this.AgeLabel.Text = "Age (years)";
			this.AgeLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
			// 
			// DtsEdit
			// 
			this.DtsEdit.AcceptsReturn = true;
			this.DtsEdit.Location = new System.Drawing.Point(8, 472);
			this.DtsEdit.Multiline = true;
			this.DtsEdit.Name = "DtsEdit";
			this.DtsEdit.ReadOnly = true;
			this.DtsEdit.Size = new System.Drawing.Size(632, 40);
			this.DtsEdit.TabIndex = 27;
			this.DtsEdit.Text = "";
			// 
			// CadProbEdit
			// 
			this.CadProbEdit.AcceptsReturn = true;
			this.CadProbEdit.Location = new System.Drawing.Point(8, 544);
			this.CadProbEdit.Multiline = true;
			this.CadProbEdit.Name = "CadProbEdit";
			this.CadProbEdit.ReadOnly = true;
			this.CadProbEdit.ScrollBars = System.Windows.Forms.ScrollBars.Vertical;
			this.CadProbEdit.Size = new System.Drawing.Size(636, 136);
			this.CadProbEdit.TabIndex = 28;
			this.CadProbEdit.Text = "";
			// 
			// DtsLabel
			// 
			this.DtsLabel.Location = new System.Drawing.Point(8, 448);
			this.DtsLabel.Name = "DtsLabel";
			this.DtsLabel.Size = new System.Drawing.Size(124, 23);
			this.DtsLabel.TabIndex = 29;
			this.DtsLabel.Text = "Duke Treadmill Score";
			this.DtsLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
			// 
			// CadProbLabel
			// 
			this.CadProbLabel.Location = new System.Drawing.Point(8, 516);
			this.CadProbLabel.Name = "CadProbLabel";
			this.CadProbLabel.Size = new System.Drawing.Size(124, 23);
			this.CadProbLabel.TabIndex = 30;
			this.CadProbLabel.Text = "CAD Probability";
			this.CadProbLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
			// 
			// Calculate
			// 
			this.Calculate.Location = new System.Drawing.Point(231, 692);
			this.Calculate.Name = "Calculate";
			this.Calculate.TabIndex = 31;
			this.Calculate.Text = "Calculate";
			this.Calculate.Click += new System.EventHandler(this.Calculate_Click);
			// 
			// OK
			// 
			this.OK.Location = new System.Drawing.Point(351, 692);
			this.OK.Name = "OK";
			this.OK.TabIndex = 32;
			this.OK.Text = "OK";
			this.OK.Click += new System.EventHandler(this.OK_Click);
			// 
			// CadCalcForm
			// 
			this.AutoScaleBaseSize = new System.Drawing.Size(5, 13);
			this.ClientSize = new System.Drawing.Size(692, 725);
			this.Controls.Add(this.OK);
			this.Controls.Add(this.Calculate);
			this.Controls.Add(this.CadProbLabel);
			this.Controls.Add(this.DtsLabel);
			this.Controls.Add(this.CadProbEdit);
			this.Controls.Add(this.DtsEdit);
			this.Controls.Add(this.PatientDataGroup);
			this.Controls.Add(this.TestResultsGroup);
			this.Controls.Add(this.RiskFactorsGroup);
			this.MaximizeBox = false;
			this.MinimizeBox = false;
			this.Name = "CadCalcForm";
			this.ShowInTaskbar = false;
			this.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide;
			this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
			this.Text = "CAD Calculator";
			this.Load += new System.EventHandler(this.CadCalcForm_Load);
			this.AnginaHistoryGroup.ResumeLayout(false);
			this.ECGStatusGroup.ResumeLayout(false);
			this.groupBox3.ResumeLayout(false);
			this.EstrogenStatusGroup.ResumeLayout(false);
			this.RiskFactorsGroup.ResumeLayout(false);
			this.SmokingGroup.ResumeLayout(false);
			this.TestResultsGroup.ResumeLayout(false);
			this.ChestPainGroup.ResumeLayout(false);
			this.PatientDataGroup.ResumeLayout(false);
			this.SexGroup.ResumeLayout(false);
			this.ResumeLayout(false);

		}
		#endregion

		/// <summary>
		/// Reads the controls in a fixed order and validates as it goes. If a box fails, everything
		/// read before it is already written into m_PatientData and the m_ fields, and nothing
		/// after it is read.
		/// </summary>
		private void GetFormData()
		{
			// No sex radio is checked when the form opens, so an untouched group gives
			// Unspecified.
			if (MaleRadio.Checked) m_PatientData.Sex = Gender.Male;
			else if (FemaleRadio.Checked) m_PatientData.Sex = Gender.Female;
			else m_PatientData.Sex = Gender.Unspecified;

			if (DiabetesCheck.Checked)
				m_PatientData.DiabetesStatus = RiskFactorStatus.Yes;
			else
				m_PatientData.DiabetesStatus = RiskFactorStatus.No;

			// The estrogen radios are read even when the group is hidden for a male patient,
			// because hiding the group does not clear a selection.
			if (RadioEstrogenPositive.Checked)
				m_PatientData.EstrogenStatus = EstrogenStatus.Positive;
			else if (RadioEstrogenNegative.Checked)
				m_PatientData.EstrogenStatus = EstrogenStatus.Negative;
			else m_PatientData.EstrogenStatus = EstrogenStatus.Unknown;

			if (CheckHypertension.Checked)
				m_PatientData.Hypertension = RiskFactorStatus.Yes;
			else
				m_PatientData.Hypertension = RiskFactorStatus.No;

			if (CheckHighCholesterol.Checked)
				m_PatientData.HighCholesterol = RiskFactorStatus.Yes;
			else
				m_PatientData.HighCholesterol = RiskFactorStatus.No;

			if (CheckObesity.Checked)
				m_PatientData.Obesity = RiskFactorStatus.Yes;
			else
				m_PatientData.Obesity = RiskFactorStatus.No;

			if (DefiniteTypicalRadio.Checked)
				m_PatientData.AnginaHistoryStatus = AnginaHistory.DefiniteOrTypical;
			else if (ProbableAtypicalRadio.Checked)
				m_PatientData.AnginaHistoryStatus = AnginaHistory.ProbableOrAtypical;
			else if (NonCardiacRadio.Checked)
				m_PatientData.AnginaHistoryStatus = AnginaHistory.NonCardiacPain;
			else if (NoneRadio.Checked)
				m_PatientData.AnginaHistoryStatus = AnginaHistory.None;
			else m_PatientData.AnginaHistoryStatus = AnginaHistory.Unknown;

			if (SmokerCheck.Checked)
			{
				m_PatientData.Smoker = true;
				// Years and cigarettes per day must each be 1 to 100 when Smoker is checked. When
				// it is unchecked, both are zeroed along with the quit fields.
				DDV_Int(SmokerYears,ref m_PatientData.SmokerYears,1,100);
				DDV_Int(CigsPerDay,ref m_PatientData.CigsPerDay,1,100);
			}
			else
			{
				m_PatientData.Smoker = false;
				m_PatientData.SmokerYears = 0;
				m_PatientData.CigsPerDay = 0;
				m_PatientData.QuitSmoking = false;
				m_PatientData.YearsSinceQuit = 0;
			}
	
			if (RadioEcgNormal.Checked)
				m_PatientData.EcgStatus = RestingEcgStatus.Normal;
			else if (RadioEcgAbnormal.Checked)
				m_PatientData.EcgStatus = RestingEcgStatus.Abnormal;
			else m_PatientData.EcgStatus = RestingEcgStatus.Unknown;

  			if (NoAnginaRadio.Checked)
				m_Cpl = ChestPainLevel.NoAngina;
			else if (AnginaOccurredRadio.Checked)
				m_Cpl = ChestPainLevel.AnginaOccurred;
			else if(TestLimitedRadio.Checked)
				m_Cpl = ChestPainLevel.AnginaLimitedTest;
			else m_Cpl = ChestPainLevel.Unknown;

			// Age stays in m_Age rather than m_PatientData and is passed to CalcCadProbability
			// separately.
			DDV_Int(AgeEdit,ref m_Age,1,120);

			DDV_Dbl(HeightEdit,ref m_Height,30,150);
			// Inches to centimetres, for example 70 in gives 177.8 cm.
			m_PatientData.HeightInCm = m_Height * 2.54;

			DDV_Dbl(WeightEdit,ref m_Weight,20,1000);
			// Pounds to kilograms, for example 180 lb / 2.20458 gives about 81.65 kg.
			m_PatientData.WeightInKgs = m_Weight / 2.20458;

			if (BruceCheckBox.Checked) m_BruceProtocol = true;
				else m_BruceProtocol = false;
			// With Bruce off, m_ExerciseMinutes is not re-read and keeps its last validated value
			// (0 if none), which still reaches the score and ExerciseTime.
			if (m_BruceProtocol)
			{
				DDV_Dbl(ExerMinutesEdit,ref m_ExerciseMinutes,1,21);
			}
 
			// METS is checked in both modes. In Bruce mode the box is read-only and holds the
			// whole number set by ExerMinutesEdit_TextChanged.
			DDV_Int(MetsEdit,ref m_Mets,1,20);

			// These three boxes have no key filter, so a minus sign or decimal point can be typed
			// in them.
			DDV_Dbl(RestingStmm,ref m_RestingStLevel,-10,10);

			DDV_Dbl(ExerStLevelEdit,ref m_ExerciseStLevel,-10,10);

			DDV_Dbl(ExerStSlopeEdit,ref m_ExerciseStSlope,-20,20);

			DDV_Int(ExerHrEdit,ref m_ExerciseHr,20,300);
		}

		//
		// Data Validation Routines
		//
		private void DDV_Int(TextBox Tb,ref int Val,int MinVal,int MaxVal)
		{
			string Msg = "";
			// An empty box is rejected before conversion. Text that is not a whole number makes
			// Convert.ToInt32 throw FormatException, which Calculate_Click reports.
			if (Tb.Text.Length == 0)
			{
				Msg = string.Format("Enter a value between {0} and {1}.",MinVal,MaxVal);
			}
			else
			{
				// Val is written before the range test, so an out-of-range entry stays in the
				// caller's field even though the exception stops the calculation.
				Val = System.Convert.ToInt32(Tb.Text);
				if (Val < MinVal || Val > MaxVal)
				{
					Msg = string.Format("Enter a value between {0} and {1}.",MinVal,MaxVal);				
				}
			}
			if (Msg.Length > 0)
			{
				// Focus moves to the bad box before the message, so the user lands on it after
				// closing the message. The throw then unwinds GetFormData.
				Tb.Focus();
				MessageBox.Show(Msg);
				throw new Exception(Msg);
			}
		}

		/// <summary>
		/// Same steps as DDV_Int, but the value is parsed as a double. The bounds stay whole
		/// numbers, for example -10 to 10 for ST level.
		/// </summary>
		private void DDV_Dbl(TextBox Tb,ref double Val,int MinVal,int MaxVal)
		{
			string Msg = "";
			if (Tb.Text.Length == 0)
			{
				Msg = string.Format("Enter a value between {0} and {1}.",MinVal,MaxVal);
			}
			else
			{
				Val = System.Convert.ToDouble(Tb.Text);
				if (Val < MinVal || Val > MaxVal)
				{
					Msg = string.Format("Enter a value between {0} and {1}.",MinVal,MaxVal);				
				}
			}
			if (Msg.Length > 0)
			{
				Tb.Focus();
				MessageBox.Show(Msg);
				throw new Exception(Msg);
			}
		}
		

		private void OK_Click(object sender, System.EventArgs e)
		{
			this.Close();
		}

		private void Calculate_Click(object sender, System.EventArgs e)
		{
			// A validation failure already showed its own message, so the exception is swallowed
			// here and nothing is calculated. A box that does not hold a number gets a message here.
			bool OK = false;
			try
			{
				GetFormData();
				OK = true;
			}
			catch (FormatException)
			{
				MessageBox.Show("Enter a valid number in each box. Some boxes accept whole numbers only.");
			}
			catch (Exception)
			{
			}
			if (!OK) return;


			StressReport Sr = new StressReport();
			Sr.PatientData = m_PatientData;
			// The ST change is exercise minus resting level, for example -1.5 and 0.5 give -2.0.
			DtsEdit.Text = Sr.CalcDukeTreadmillScore(
				m_BruceProtocol,
				m_ExerciseMinutes,
				m_Mets,
				(m_ExerciseStLevel-m_RestingStLevel),
				m_ExerciseStSlope, 
				m_Cpl);

			// Need _a_ date of birth. (Problem because CadProb doesn't use this)
			m_PatientData.DateOfBirth = new System.DateTime(1955,4,23);
			// Minutes become whole seconds, for example 9.5 gives 570.
			Sr.TestSummary.ExerciseTime = System.Convert.ToInt16(m_ExerciseMinutes*60);

			// CalcCadProbability receives the resting level, the change and the raw exercise level
			// together.
			CadProbEdit.Text = Sr.CalcCadProbability(
				m_PatientData,
				m_Age,
				m_ExerciseHr,
				m_Cpl,
				m_RestingStLevel,
				(m_ExerciseStLevel-m_RestingStLevel),
				m_ExerciseStLevel,
				m_ExerciseStSlope, 
				m_Mets);

		}

		private void MaleRadio_Click(object sender, System.EventArgs e)
		{
			EstrogenStatusGroup.Visible = false;
		}

		private void FemaleRadio_Click(object sender, System.EventArgs e)
		{
			EstrogenStatusGroup.Visible = true;
		}

		/// <summary>
		/// Setting Checked in code does not raise Click, so METS is made read-only here directly.
		/// </summary>
		private void CadCalcForm_Load(object sender, System.EventArgs e)
		{
			BruceCheckBox.Checked = true;
			MetsEdit.ReadOnly = true;
			AgeEdit.Focus();
		}

		private void BruceCheckBox_Click(object sender, System.EventArgs e)
		{
			if (BruceCheckBox.Checked) 
			{
				MetsEdit.ReadOnly = true;
				ExerMinutesEdit.ReadOnly = false;
			}
			else
			{
				MetsEdit.ReadOnly = false;
				ExerMinutesEdit.ReadOnly = true;
				// Clearing the minutes raises TextChanged with empty text, which leaves the METS
				// box as it was.
				ExerMinutesEdit.Text = "";
			}
		}

		/// <summary>
		/// METS is refilled only for whole minutes from 1 to 21. For an empty, non-numeric or
		/// out-of-range entry, the METS box keeps its previous text.
		/// </summary>
		private void ExerMinutesEdit_TextChanged(object sender, System.EventArgs e)
		{
			if (ExerMinutesEdit.Text.Length > 0)
			{
				int sMinutes;
				if (int.TryParse(ExerMinutesEdit.Text, out sMinutes) && sMinutes >= 1 && sMinutes <= 21)
				{
					// For example, 2 minutes is in the first stage. 1.7 mph becomes about 46.45
					// m/min, giving (4.645 + 8.361 + 3.5) / 3.5 ≈ 4.72, shown as 5.
					double Mets = System.Math.Round(ConvertBruceMinutesToMets(sMinutes));
					MetsEdit.Text = Mets.ToString();
				}
			}

		}


		/// <summary>
		/// Each Bruce stage covers three minutes and has its own speed and grade. For example, 8
		/// minutes falls in the third stage (3.4 mph, 14%).
		/// </summary>
		private double ConvertBruceMinutesToMets(int Minutes)
		{
			double Mets;
			if (Minutes >= 1 && Minutes <= 3)
			{
				Mets = CalculateBruceMets(1.7,10.0);
			}
			else if (Minutes >= 4 && Minutes <= 6)
			{
				Mets = CalculateBruceMets(2.5,12.0);
			}

			else if (Minutes >= 7 && Minutes <= 9)
			{
				Mets = CalculateBruceMets(3.4,14.0);
			}

			else if (Minutes >= 10 && Minutes <= 12)
			{
				Mets = CalculateBruceMets(4.2,16.0);
			}

			else if (Minutes >= 13 && Minutes <= 15)
			{
				Mets = CalculateBruceMets(5.0,18.0);
			}

			else if (Minutes >= 16 && Minutes <= 18)
			{
				Mets = CalculateBruceMets(5.5,20.0);
			}

			else if (Minutes >= 19 && Minutes <= 21)
			{
				Mets = CalculateBruceMets(6.0,22.0);
			}
			else 
			{
				// Minutes outside 1 to 21 get the top stage value. The only caller already limits
				// the input to 1 to 21.
				Mets = CalculateBruceMets(6.0,22.0);
			}
			return Mets;
		   
		}

		/// <summary>
		/// Speeds up to 3.7 mph use 0.1 as the horizontal factor and 1.8 as the grade factor, and
		/// faster speeds use 0.2 and 0.9. The sum plus 3.5 is divided by 3.5. For example, 5.0 mph
		/// at 18% gives about 136.6 m/min and (27.32 + 22.13 + 3.5) / 3.5 ≈ 15.1.
		/// </summary>
		private double CalculateBruceMets(double Mph,double Grade)
		{
			double MetersPerMin = MphToMetersPerMinute(Mph);
			double Mets;
			if (Mph <= 3.7)
				Mets = (0.1 * MetersPerMin + 1.8 * MetersPerMin * Grade / 100 + 3.5)/3.5;
			else
				Mets = (0.2 * MetersPerMin + 0.9 * MetersPerMin * Grade / 100 + 3.5)/3.5;
			return Mets;
		}

		private double MphToMetersPerMinute(double Mph)
		{
			// Divides by 0.61 and then scales to metres per minute. For example, 3.4 mph gives
			// about 5.574, then about 92.9.
			double kph = Mph/0.61;
			return kph*1000/60;
		}

		
		/// <summary>
		/// Attached to the age, height, weight, minutes and METS boxes, so their values can only be
		/// typed without a sign or decimal point.
		/// </summary>
		private void OnKeyPress(object sender, System.Windows.Forms.KeyPressEventArgs e)
		{
			// Control characters such as Backspace and Ctrl+V pass, so text can still be edited or
			// pasted. Pasted text is checked only when Calculate runs.
			if (char.IsControl(e.KeyChar))
			{
				e.Handled = false;
				return;
			}
			// char.IsNumber also accepts non-ASCII numerals. The later conversion rejects these
			// with a FormatException.
			if (char.IsNumber(e.KeyChar))
			{
				e.Handled = false;
				return;
			}
			// Marking the event handled drops the character before it reaches the box.
			e.Handled = true;
		}
	}
}
