using System;
using System.Drawing;
using System.Windows.Forms;
using AxAUTODETECTXLib;
namespace DORDEREX.Stress
{
	internal partial class StressRtForm : Form
	{
		private void InitializeComponent()
		{
			this.components = new System.ComponentModel.Container();
			var resources = new System.ComponentModel.ComponentResourceManager(typeof(StressRtForm));
			this.ExitButton = new System.Windows.Forms.Button();
			this.RestingEcg = new System.Windows.Forms.Button();
			this.Settings = new System.Windows.Forms.Button();
			this.AdjustST = new System.Windows.Forms.Button();
			this.Freeze = new System.Windows.Forms.Button();
			this.Print = new System.Windows.Forms.Button();
			this.SaveEcg = new System.Windows.Forms.Button();
			this.EnterBp = new System.Windows.Forms.Button();
			this.StageDown = new System.Windows.Forms.Button();
			this.StageHold = new System.Windows.Forms.Button();
			this.StageUp = new System.Windows.Forms.Button();
			this.ProtocolLabel = new System.Windows.Forms.Label();
			this.Protocol = new System.Windows.Forms.Label();
			this.MessageDisplay = new System.Windows.Forms.Label();
			this.LeadGroupCb = new System.Windows.Forms.ComboBox();
			this.SweepSpeed = new System.Windows.Forms.Button();
			this.GainButton = new System.Windows.Forms.Button();
			this.OneSecondTimer = new System.Windows.Forms.Timer(this.components);
			this.AvgBeatTabCtrl = new System.Windows.Forms.TabControl();
			this.ChestLeadPage = new System.Windows.Forms.TabPage();
			this.LimbLeadPage = new System.Windows.Forms.TabPage();
			this.ExpandedBeatPage = new System.Windows.Forms.TabPage();
			this.AutoDetectX = new AxAUTODETECTXLib.AxAutoDetectX();
			this.HrChart = new C1.Win.C1Chart.C1Chart();
			this.StChart = new C1.Win.C1Chart.C1Chart();
			this.BpChart = new C1.Win.C1Chart.C1Chart();
			this.HeartRateLabel = new System.Windows.Forms.Label();
			this.StLevelLabel = new System.Windows.Forms.Label();
			this.StSlopeLabel = new System.Windows.Forms.Label();
			this.StLeadCombo = new System.Windows.Forms.ComboBox();
			this.BpLabel = new System.Windows.Forms.Label();
			this.AcCheck = new System.Windows.Forms.CheckBox();
			this.DriftCheck = new System.Windows.Forms.CheckBox();
			this.Inst = new System.Windows.Forms.Button();
			this.TenSecondTimer = new System.Windows.Forms.Timer(this.components);
			this.MuscleCombo = new System.Windows.Forms.ComboBox();
			this.MuscleLabel = new System.Windows.Forms.Label();
			this.ExpandEcg = new System.Windows.Forms.Button();
			this.toolTip1 = new System.Windows.Forms.ToolTip(this.components);
			this.AvgBeat0 = new DORDEREX.Stress.EnhAvgBeatDisplay();
			this.AvgBeat6 = new DORDEREX.Stress.AvgBeatDisplay();
			this.AvgBeat5 = new DORDEREX.Stress.AvgBeatDisplay();
			this.AvgBeat4 = new DORDEREX.Stress.AvgBeatDisplay();
			this.AvgBeat3 = new DORDEREX.Stress.AvgBeatDisplay();
			this.AvgBeat2 = new DORDEREX.Stress.AvgBeatDisplay();
			this.AvgBeat1 = new DORDEREX.Stress.AvgBeatDisplay();
			this.AvgBeat12 = new DORDEREX.Stress.AvgBeatDisplay();
			this.AvgBeat11 = new DORDEREX.Stress.AvgBeatDisplay();
			this.AvgBeat10 = new DORDEREX.Stress.AvgBeatDisplay();
			this.AvgBeat9 = new DORDEREX.Stress.AvgBeatDisplay();
			this.AvgBeat8 = new DORDEREX.Stress.AvgBeatDisplay();
			this.AvgBeat7 = new DORDEREX.Stress.AvgBeatDisplay();
			this.ExpAvgBeatDisplay = new DORDEREX.Stress.ExpAvgBeatDisplay();
			this.ExerDevControl = new DORDEREX.Stress.DevControl();
			this.RtEcgCtrl = new DORDEREX.Stress.RtEcgControl();
			this.TopBar = new DORDEREX.Stress.TopBarControl();
			this.AvgBeatTabCtrl.SuspendLayout();
			this.ChestLeadPage.SuspendLayout();
			this.LimbLeadPage.SuspendLayout();
			this.ExpandedBeatPage.SuspendLayout();
			((System.ComponentModel.ISupportInitialize)(this.AutoDetectX)).BeginInit();
			((System.ComponentModel.ISupportInitialize)(this.HrChart)).BeginInit();
			((System.ComponentModel.ISupportInitialize)(this.StChart)).BeginInit();
			((System.ComponentModel.ISupportInitialize)(this.BpChart)).BeginInit();
			this.SuspendLayout();
			// ExitButton
			this.ExitButton.Font = new System.Drawing.Font("Arial", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
			this.ExitButton.Location = new System.Drawing.Point(942, 708);
			this.ExitButton.Name = "ExitButton";
			this.ExitButton.Size = new System.Drawing.Size(76, 32);
			this.ExitButton.TabIndex = 0;
			this.ExitButton.Text = "Exit (F12)";
			this.ExitButton.Click += new EventHandler(this.ExitButton_Click);
			// RestingEcg
			this.RestingEcg.BackColor = System.Drawing.Color.Green;
			this.RestingEcg.ForeColor = System.Drawing.Color.White;
			this.RestingEcg.Location = new System.Drawing.Point(864, 672);
			this.RestingEcg.Name = "RestingEcg";
			this.RestingEcg.Size = new System.Drawing.Size(76, 32);
			this.RestingEcg.TabIndex = 1;
			this.RestingEcg.Text = "Resting ECG (F9)";
			this.RestingEcg.UseVisualStyleBackColor = false;
			this.RestingEcg.Click += new EventHandler(this.RestingEcg_Click);
			// Settings
			this.Settings.Location = new System.Drawing.Point(942, 672);
			this.Settings.Name = "Settings";
			this.Settings.Size = new System.Drawing.Size(76, 32);
			this.Settings.TabIndex = 2;
			this.Settings.Text = "Settings (F11)";
			this.Settings.Click += new EventHandler(this.Settings_Click);
			// AdjustST
			this.AdjustST.Location = new System.Drawing.Point(864, 708);
			this.AdjustST.Name = "AdjustST";
			this.AdjustST.Size = new System.Drawing.Size(76, 32);
			this.AdjustST.TabIndex = 3;
			this.AdjustST.Text = "Adjust ST (F10)";
			this.AdjustST.Click += new EventHandler(this.AdjustST_Click);
			// Freeze
			this.Freeze.BackColor = System.Drawing.Color.FromArgb(0, 0, 192);
			this.Freeze.ForeColor = System.Drawing.Color.White;
			this.Freeze.Location = new System.Drawing.Point(786, 708);
			this.Freeze.Name = "Freeze";
			this.Freeze.Size = new System.Drawing.Size(76, 32);
			this.Freeze.TabIndex = 4;
			this.Freeze.Text = "Freeze (F8)";
			this.Freeze.UseVisualStyleBackColor = false;
			this.Freeze.Click += new EventHandler(this.Freeze_Click);
			// Print
			this.Print.Location = new System.Drawing.Point(786, 672);
			this.Print.Name = "Print";
			this.Print.Size = new System.Drawing.Size(76, 32);
			this.Print.TabIndex = 5;
			this.Print.Text = "Print Scrn (F7)";
			this.Print.Click += new EventHandler(this.Print_Click);
			// SaveEcg
			this.SaveEcg.Location = new System.Drawing.Point(708, 708);
			this.SaveEcg.Name = "SaveEcg";
			this.SaveEcg.Size = new System.Drawing.Size(76, 32);
			this.SaveEcg.TabIndex = 6;
			this.SaveEcg.Text = "Save ECG (F6)";
			this.SaveEcg.Click += new EventHandler(this.SaveEcg_Click);
			// EnterBp
			this.EnterBp.Location = new System.Drawing.Point(708, 672);
			this.EnterBp.Name = "EnterBp";
			this.EnterBp.Size = new System.Drawing.Size(76, 32);
			this.EnterBp.TabIndex = 7;
			this.EnterBp.Text = "Enter BP (F5)";
			this.EnterBp.Click += new EventHandler(this.EnterBp_Click);
			// StageDown
			this.StageDown.Location = new System.Drawing.Point(708, 636);
			this.StageDown.Name = "StageDown";
			this.StageDown.Size = new System.Drawing.Size(94, 32);
			this.StageDown.TabIndex = 8;
			this.StageDown.Text = "Stage Down (F2)";
			this.StageDown.Click += new EventHandler(this.StageDown_Click);
			// StageHold
			this.StageHold.Font = new System.Drawing.Font("Arial", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
			this.StageHold.Location = new System.Drawing.Point(816, 636);
			this.StageHold.Name = "StageHold";
			this.StageHold.Size = new System.Drawing.Size(94, 32);
			this.StageHold.TabIndex = 9;
			this.StageHold.Text = "Stage Hold (F3)";
			this.StageHold.Click += new EventHandler(this.StageHold_Click);
			// StageUp
			this.StageUp.Location = new System.Drawing.Point(924, 636);
			this.StageUp.Name = "StageUp";
			this.StageUp.Size = new System.Drawing.Size(94, 32);
			this.StageUp.TabIndex = 10;
			this.StageUp.Text = "Stage Up (F4)";
			this.StageUp.Click += new EventHandler(this.StageUp_Click);
			// ProtocolLabel
			this.ProtocolLabel.Location = new System.Drawing.Point(712, 612);
			this.ProtocolLabel.Name = "ProtocolLabel";
			this.ProtocolLabel.Size = new System.Drawing.Size(64, 20);
			this.ProtocolLabel.TabIndex = NUM_FUNCTION_KEYS;
			this.ProtocolLabel.Text = "Protocol:";
			this.ProtocolLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
			// Protocol
			this.Protocol.BackColor = System.Drawing.Color.FromArgb(58, 110, 165);
			this.Protocol.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
			this.Protocol.ForeColor = System.Drawing.Color.White;
			this.Protocol.Location = new System.Drawing.Point(786, 612);
			this.Protocol.Name = "Protocol";
			this.Protocol.Size = new System.Drawing.Size(230, 20);
			this.Protocol.TabIndex = 12;
			this.Protocol.Text = "Bruce";
			this.Protocol.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
			// MessageDisplay
			this.MessageDisplay.BackColor = System.Drawing.Color.Green;
			this.MessageDisplay.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
			this.MessageDisplay.ForeColor = System.Drawing.SystemColors.ActiveCaptionText;
			this.MessageDisplay.Location = new System.Drawing.Point(540, 584);
			this.MessageDisplay.Name = "MessageDisplay";
			this.MessageDisplay.Size = new System.Drawing.Size(476, 24);
			this.MessageDisplay.TabIndex = 13;
			this.MessageDisplay.Text = "Learning ECG, please wait...";
			this.MessageDisplay.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
			// LeadGroupCb
			this.LeadGroupCb.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
			this.LeadGroupCb.Font = new System.Drawing.Font("Arial", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
			this.LeadGroupCb.Location = new System.Drawing.Point(0, 722);
			this.LeadGroupCb.Name = "LeadGroupCb";
			this.LeadGroupCb.Size = new System.Drawing.Size(104, 22);
			this.LeadGroupCb.TabIndex = 17;
			this.LeadGroupCb.SelectedIndexChanged += new EventHandler(this.LeadGroupCb_SelectedIndexChanged);
			// SweepSpeed
			this.SweepSpeed.Font = new System.Drawing.Font("Arial", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
			this.SweepSpeed.Location = new System.Drawing.Point(106, 720);
			this.SweepSpeed.Name = "SweepSpeed";
			this.SweepSpeed.Size = new System.Drawing.Size(84, 23);
			this.SweepSpeed.TabIndex = 18;
			this.SweepSpeed.Text = "25 mm/sec.";
			this.SweepSpeed.Click += new EventHandler(this.SweepSpeed_Click);
			// GainButton
			this.GainButton.Font = new System.Drawing.Font("Arial", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
			this.GainButton.Location = new System.Drawing.Point(192, 720);
			this.GainButton.Name = "GainButton";
			this.GainButton.Size = new System.Drawing.Size(84, 23);
			this.GainButton.TabIndex = 19;
			this.GainButton.Text = "Gain 1X";
			this.GainButton.Click += new EventHandler(this.GainButton_Click);
			// OneSecondTimer
			this.OneSecondTimer.Tick += new EventHandler(this.OneSecondTimer_Tick);
			// AvgBeatTabCtrl
			this.AvgBeatTabCtrl.Controls.Add(this.ChestLeadPage);
			this.AvgBeatTabCtrl.Controls.Add(this.LimbLeadPage);
			this.AvgBeatTabCtrl.Controls.Add(this.ExpandedBeatPage);
			this.AvgBeatTabCtrl.Location = new System.Drawing.Point(540, 220);
			this.AvgBeatTabCtrl.Name = "AvgBeatTabCtrl";
			this.AvgBeatTabCtrl.SelectedIndex = 0;
			this.AvgBeatTabCtrl.Size = new System.Drawing.Size(476, 360);
			this.AvgBeatTabCtrl.TabIndex = 33;
			// ChestLeadPage
			this.ChestLeadPage.Controls.Add(this.AvgBeat6);
			this.ChestLeadPage.Controls.Add(this.AvgBeat5);
			this.ChestLeadPage.Controls.Add(this.AvgBeat4);
			this.ChestLeadPage.Controls.Add(this.AvgBeat3);
			this.ChestLeadPage.Controls.Add(this.AvgBeat2);
			this.ChestLeadPage.Controls.Add(this.AvgBeat1);
			this.ChestLeadPage.Font = new System.Drawing.Font("Arial", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
			this.ChestLeadPage.Location = new System.Drawing.Point(4, 24);
			this.ChestLeadPage.Name = "ChestLeadPage";
			this.ChestLeadPage.Size = new System.Drawing.Size(468, 332);
			this.ChestLeadPage.TabIndex = 0;
			this.ChestLeadPage.Text = "Chest Leads";
			// LimbLeadPage
			this.LimbLeadPage.Controls.Add(this.AvgBeat12);
			this.LimbLeadPage.Controls.Add(this.AvgBeat11);
			this.LimbLeadPage.Controls.Add(this.AvgBeat10);
			this.LimbLeadPage.Controls.Add(this.AvgBeat9);
			this.LimbLeadPage.Controls.Add(this.AvgBeat8);
			this.LimbLeadPage.Controls.Add(this.AvgBeat7);
			this.LimbLeadPage.Font = new System.Drawing.Font("Arial", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
			this.LimbLeadPage.Location = new System.Drawing.Point(4, 24);
			this.LimbLeadPage.Name = "LimbLeadPage";
			this.LimbLeadPage.Size = new System.Drawing.Size(468, 332);
			this.LimbLeadPage.TabIndex = 1;
			this.LimbLeadPage.Text = "Limb Leads";
			// ExpandedBeatPage
			this.ExpandedBeatPage.Controls.Add(this.ExpAvgBeatDisplay);
			this.ExpandedBeatPage.Location = new System.Drawing.Point(4, 24);
			this.ExpandedBeatPage.Name = "ExpandedBeatPage";
			this.ExpandedBeatPage.Size = new System.Drawing.Size(468, 332);
			this.ExpandedBeatPage.TabIndex = 2;
			this.ExpandedBeatPage.Text = "Expanded Beat";
			// AutoDetectX
			this.AutoDetectX.Enabled = true;
			this.AutoDetectX.Location = new System.Drawing.Point(472, 720);
			this.AutoDetectX.Name = "AutoDetectX";
			this.AutoDetectX.OcxState = ((System.Windows.Forms.AxHost.State)(resources.GetObject("AutoDetectX.OcxState")));
			this.AutoDetectX.Size = new System.Drawing.Size(24, 24);
			this.AutoDetectX.TabIndex = 23;
			this.AutoDetectX.Visible = false;
			this.AutoDetectX.ComSettingOk += new EventHandler(this.AutoDetectX_ComSettingOk);
			// HrChart
			this.HrChart.BackColor = System.Drawing.Color.White;
			this.HrChart.DataSource = null;
			this.HrChart.Font = new System.Drawing.Font("Arial", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
			this.HrChart.Location = new System.Drawing.Point(540, 104);
			this.HrChart.Name = "HrChart";
			this.HrChart.PropBag = resources.GetString("HrChart.PropBag");
			this.HrChart.Size = new System.Drawing.Size(156, 112);
			this.HrChart.TabIndex = 26;
			// StChart
			this.StChart.BackColor = System.Drawing.Color.White;
			this.StChart.DataSource = null;
			this.StChart.Font = new System.Drawing.Font("Arial", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
			this.StChart.Location = new System.Drawing.Point(700, 104);
			this.StChart.Name = "StChart";
			this.StChart.PropBag = resources.GetString("StChart.PropBag");
			this.StChart.Size = new System.Drawing.Size(156, 112);
			this.StChart.TabIndex = 30;
			// BpChart
			this.BpChart.BackColor = System.Drawing.Color.White;
			this.BpChart.DataSource = null;
			this.BpChart.Font = new System.Drawing.Font("Arial", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
			this.BpChart.Location = new System.Drawing.Point(860, 104);
			this.BpChart.Name = "BpChart";
			this.BpChart.PropBag = resources.GetString("BpChart.PropBag");
			this.BpChart.Size = new System.Drawing.Size(156, 112);
			this.BpChart.TabIndex = 32;
			// HeartRateLabel
			this.HeartRateLabel.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
			this.HeartRateLabel.Location = new System.Drawing.Point(540, 80);
			this.HeartRateLabel.Name = "HeartRateLabel";
			this.HeartRateLabel.Size = new System.Drawing.Size(156, 20);
			this.HeartRateLabel.TabIndex = 25;
			this.HeartRateLabel.Text = "Heart Rate (BPM)";
			this.HeartRateLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
			// StLevelLabel
			this.StLevelLabel.BackColor = System.Drawing.Color.DarkBlue;
			this.StLevelLabel.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
			this.StLevelLabel.ForeColor = System.Drawing.Color.White;
			this.StLevelLabel.Location = new System.Drawing.Point(700, 80);
			this.StLevelLabel.Name = "StLevelLabel";
			this.StLevelLabel.Size = new System.Drawing.Size(48, 20);
			this.StLevelLabel.TabIndex = 27;
			this.StLevelLabel.Text = "ST Lev";
			this.StLevelLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
			// StSlopeLabel
			this.StSlopeLabel.BackColor = System.Drawing.Color.DarkCyan;
			this.StSlopeLabel.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
			this.StSlopeLabel.ForeColor = System.Drawing.Color.White;
			this.StSlopeLabel.Location = new System.Drawing.Point(808, 80);
			this.StSlopeLabel.Name = "StSlopeLabel";
			this.StSlopeLabel.Size = new System.Drawing.Size(48, 20);
			this.StSlopeLabel.TabIndex = 29;
			this.StSlopeLabel.Text = "ST Slp";
			this.StSlopeLabel.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
			// StLeadCombo
			this.StLeadCombo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
			this.StLeadCombo.Location = new System.Drawing.Point(752, 80);
			this.StLeadCombo.Name = "StLeadCombo";
			this.StLeadCombo.Size = new System.Drawing.Size(52, 23);
			this.StLeadCombo.TabIndex = 28;
			this.StLeadCombo.SelectedIndexChanged += new System.EventHandler(this.StLeadCombo_SelectedIndexChanged);
			// BpLabel
			this.BpLabel.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
			this.BpLabel.Location = new System.Drawing.Point(860, 80);
			this.BpLabel.Name = "BpLabel";
			this.BpLabel.Size = new System.Drawing.Size(156, 20);
			this.BpLabel.TabIndex = 31;
			this.BpLabel.Text = "Blood Pressure";
			this.BpLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
			// AcCheck
			this.AcCheck.AutoSize = true;
			this.AcCheck.Font = new System.Drawing.Font("Arial", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
			this.AcCheck.Location = new System.Drawing.Point(376, 724);
			this.AcCheck.Name = "AcCheck";
			this.AcCheck.Size = new System.Drawing.Size(41, 18);
			this.AcCheck.TabIndex = 21;
			this.AcCheck.Text = "AC";
			this.AcCheck.CheckedChanged += new EventHandler(this.AcCheck_CheckedChanged);
			// DriftCheck
			this.DriftCheck.AutoSize = true;
			this.DriftCheck.Font = new System.Drawing.Font("Arial", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
			this.DriftCheck.Location = new System.Drawing.Point(412, 724);
			this.DriftCheck.Name = "DriftCheck";
			this.DriftCheck.Size = new System.Drawing.Size(46, 18);
			this.DriftCheck.TabIndex = 22;
			this.DriftCheck.Text = "Drift";
			this.DriftCheck.CheckedChanged += new EventHandler(this.DriftCheck_CheckedChanged);
			// Inst
			this.Inst.AutoSize = true;
			this.Inst.Font = new System.Drawing.Font("Arial", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
			this.Inst.Location = new System.Drawing.Point(496, 720);
			this.Inst.Name = "Inst";
			this.Inst.Size = new System.Drawing.Size(40, 24);
			this.Inst.TabIndex = 24;
			this.Inst.Text = "Inst";
			this.Inst.Click += new EventHandler(this.Inst_Click);
			// TenSecondTimer
			this.TenSecondTimer.Tick += new EventHandler(this.TenSecondTimer_Tick);
			// MuscleCombo
			this.MuscleCombo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
			this.MuscleCombo.Font = new System.Drawing.Font("Arial", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
			this.MuscleCombo.FormattingEnabled = true;
			this.MuscleCombo.Location = new System.Drawing.Point(320, 722);
			this.MuscleCombo.Name = "MuscleCombo";
			this.MuscleCombo.Size = new System.Drawing.Size(52, 22);
			this.MuscleCombo.TabIndex = 20;
			this.MuscleCombo.SelectedIndexChanged += new System.EventHandler(this.MuscleCombo_SelectedIndexChanged);
			// MuscleLabel
			this.MuscleLabel.AutoSize = true;
			this.MuscleLabel.Font = new System.Drawing.Font("Arial", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
			this.MuscleLabel.Location = new System.Drawing.Point(277, 724);
			this.MuscleLabel.Name = "MuscleLabel";
			this.MuscleLabel.Size = new System.Drawing.Size(41, 14);
			this.MuscleLabel.TabIndex = 34;
			this.MuscleLabel.Text = "Muscle";
			this.MuscleLabel.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
			// ExpandEcg
			this.ExpandEcg.AutoSize = true;
			this.ExpandEcg.Font = new System.Drawing.Font("Arial", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
			this.ExpandEcg.Location = new System.Drawing.Point(456, 720);
			this.ExpandEcg.Name = "ExpandEcg";
			this.ExpandEcg.Size = new System.Drawing.Size(36, 24);
			this.ExpandEcg.TabIndex = 35;
			this.ExpandEcg.Text = " >>";
			this.ExpandEcg.UseVisualStyleBackColor = true;
			this.ExpandEcg.Click += new EventHandler(this.ExpandEcg_Click);
			// AvgBeat0
			this.AvgBeat0.BackColor = System.Drawing.Color.WhiteSmoke;
			this.AvgBeat0.Cursor = System.Windows.Forms.Cursors.Default;
			this.AvgBeat0.Font = new System.Drawing.Font("Arial", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
			this.AvgBeat0.LeadIndex = 0;
			this.AvgBeat0.Location = new System.Drawing.Point(430, 288);
			this.AvgBeat0.Name = "AvgBeat0";
			this.AvgBeat0.Size = new System.Drawing.Size(166, 216);
			this.AvgBeat0.TabIndex = 59;
			this.AvgBeat0.Visible = false;
			// AvgBeat6
			this.AvgBeat6.BackColor = System.Drawing.Color.WhiteSmoke;
			this.AvgBeat6.Cursor = System.Windows.Forms.Cursors.Hand;
			this.AvgBeat6.Font = new System.Drawing.Font("Arial", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
			this.AvgBeat6.LeadIndex = 0;
			this.AvgBeat6.Location = new System.Drawing.Point(310, 164);
			this.AvgBeat6.Name = "AvgBeat6";
			this.AvgBeat6.Size = new System.Drawing.Size(156, 166);
			this.AvgBeat6.TabIndex = 5;
			// AvgBeat5
			this.AvgBeat5.BackColor = System.Drawing.Color.WhiteSmoke;
			this.AvgBeat5.Cursor = System.Windows.Forms.Cursors.Hand;
			this.AvgBeat5.Font = new System.Drawing.Font("Arial", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
			this.AvgBeat5.LeadIndex = 0;
			this.AvgBeat5.Location = new System.Drawing.Point(155, 164);
			this.AvgBeat5.Name = "AvgBeat5";
			this.AvgBeat5.Size = new System.Drawing.Size(156, 166);
			this.AvgBeat5.TabIndex = 4;
			// AvgBeat4
			this.AvgBeat4.BackColor = System.Drawing.Color.WhiteSmoke;
			this.AvgBeat4.Cursor = System.Windows.Forms.Cursors.Hand;
			this.AvgBeat4.Font = new System.Drawing.Font("Arial", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
			this.AvgBeat4.LeadIndex = 0;
			this.AvgBeat4.Location = new System.Drawing.Point(0, 164);
			this.AvgBeat4.Name = "AvgBeat4";
			this.AvgBeat4.Size = new System.Drawing.Size(156, 166);
			this.AvgBeat4.TabIndex = 3;
			// AvgBeat3
			this.AvgBeat3.BackColor = System.Drawing.Color.WhiteSmoke;
			this.AvgBeat3.Cursor = System.Windows.Forms.Cursors.Hand;
			this.AvgBeat3.Font = new System.Drawing.Font("Arial", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
			this.AvgBeat3.LeadIndex = 0;
			this.AvgBeat3.Location = new System.Drawing.Point(310, 0);
			this.AvgBeat3.Name = "AvgBeat3";
			this.AvgBeat3.Size = new System.Drawing.Size(156, 166);
			this.AvgBeat3.TabIndex = 2;
			// AvgBeat2
			this.AvgBeat2.BackColor = System.Drawing.Color.WhiteSmoke;
			this.AvgBeat2.Cursor = System.Windows.Forms.Cursors.Hand;
			this.AvgBeat2.Font = new System.Drawing.Font("Arial", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
			this.AvgBeat2.LeadIndex = 0;
			this.AvgBeat2.Location = new System.Drawing.Point(155, 0);
			this.AvgBeat2.Name = "AvgBeat2";
			this.AvgBeat2.Size = new System.Drawing.Size(156, 166);
			this.AvgBeat2.TabIndex = 1;
			// AvgBeat1
			this.AvgBeat1.BackColor = System.Drawing.Color.WhiteSmoke;
			this.AvgBeat1.Cursor = System.Windows.Forms.Cursors.Hand;
			this.AvgBeat1.Font = new System.Drawing.Font("Arial", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
			this.AvgBeat1.LeadIndex = 0;
			this.AvgBeat1.Location = new System.Drawing.Point(0, 0);
			this.AvgBeat1.Name = "AvgBeat1";
			this.AvgBeat1.Size = new System.Drawing.Size(156, 166);
			this.AvgBeat1.TabIndex = 0;
			// AvgBeat12
			this.AvgBeat12.BackColor = System.Drawing.Color.WhiteSmoke;
			this.AvgBeat12.Cursor = System.Windows.Forms.Cursors.Hand;
			this.AvgBeat12.Font = new System.Drawing.Font("Arial", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
			this.AvgBeat12.LeadIndex = 0;
			this.AvgBeat12.Location = new System.Drawing.Point(310, 164);
			this.AvgBeat12.Name = "AvgBeat12";
			this.AvgBeat12.Size = new System.Drawing.Size(156, 166);
			this.AvgBeat12.TabIndex = 5;
			// AvgBeat11
			this.AvgBeat11.BackColor = System.Drawing.Color.WhiteSmoke;
			this.AvgBeat11.Cursor = System.Windows.Forms.Cursors.Hand;
			this.AvgBeat11.Font = new System.Drawing.Font("Arial", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
			this.AvgBeat11.LeadIndex = 0;
			this.AvgBeat11.Location = new System.Drawing.Point(155, 164);
			this.AvgBeat11.Name = "AvgBeat11";
			this.AvgBeat11.Size = new System.Drawing.Size(156, 166);
			this.AvgBeat11.TabIndex = 4;
			// AvgBeat10
			this.AvgBeat10.BackColor = System.Drawing.Color.WhiteSmoke;
			this.AvgBeat10.Cursor = System.Windows.Forms.Cursors.Hand;
			this.AvgBeat10.Font = new System.Drawing.Font("Arial", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
			this.AvgBeat10.LeadIndex = 0;
			this.AvgBeat10.Location = new System.Drawing.Point(0, 164);
			this.AvgBeat10.Name = "AvgBeat10";
			this.AvgBeat10.Size = new System.Drawing.Size(156, 166);
			this.AvgBeat10.TabIndex = 3;
			// AvgBeat9
			this.AvgBeat9.BackColor = System.Drawing.Color.WhiteSmoke;
			this.AvgBeat9.Cursor = System.Windows.Forms.Cursors.Hand;
			this.AvgBeat9.Font = new System.Drawing.Font("Arial", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
			this.AvgBeat9.LeadIndex = 0;
			this.AvgBeat9.Location = new System.Drawing.Point(310, 0);
			this.AvgBeat9.Name = "AvgBeat9";
			this.AvgBeat9.Size = new System.Drawing.Size(156, 166);
			this.AvgBeat9.TabIndex = 2;
			// AvgBeat8
			this.AvgBeat8.BackColor = System.Drawing.Color.WhiteSmoke;
			this.AvgBeat8.Cursor = System.Windows.Forms.Cursors.Hand;
			this.AvgBeat8.Font = new System.Drawing.Font("Arial", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
			this.AvgBeat8.LeadIndex = 0;
			this.AvgBeat8.Location = new System.Drawing.Point(155, 0);
			this.AvgBeat8.Name = "AvgBeat8";
			this.AvgBeat8.Size = new System.Drawing.Size(156, 166);
			this.AvgBeat8.TabIndex = 1;
			// AvgBeat7
			this.AvgBeat7.BackColor = System.Drawing.Color.WhiteSmoke;
			this.AvgBeat7.Cursor = System.Windows.Forms.Cursors.Hand;
			this.AvgBeat7.Font = new System.Drawing.Font("Arial", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
			this.AvgBeat7.LeadIndex = 0;
			this.AvgBeat7.Location = new System.Drawing.Point(0, 0);
			this.AvgBeat7.Name = "AvgBeat7";
			this.AvgBeat7.Size = new System.Drawing.Size(156, 166);
			this.AvgBeat7.TabIndex = 0;
			// ExpAvgBeatDisplay
			this.ExpAvgBeatDisplay.BackColor = System.Drawing.Color.WhiteSmoke;
			this.ExpAvgBeatDisplay.Cursor = System.Windows.Forms.Cursors.Hand;
			this.ExpAvgBeatDisplay.Font = new System.Drawing.Font("Arial", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
			this.ExpAvgBeatDisplay.LeadIndex = 0;
			this.ExpAvgBeatDisplay.Location = new System.Drawing.Point(0, 4);
			this.ExpAvgBeatDisplay.Name = "ExpAvgBeatDisplay";
			this.ExpAvgBeatDisplay.Size = new System.Drawing.Size(468, 332);
			this.ExpAvgBeatDisplay.TabIndex = 0;
			// ExerDevControl
			this.ExerDevControl.Font = new System.Drawing.Font("Arial", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
			this.ExerDevControl.Location = new System.Drawing.Point(540, 612);
			this.ExerDevControl.Name = "ExerDevControl";
			this.ExerDevControl.Size = new System.Drawing.Size(164, 128);
			this.ExerDevControl.TabIndex = 14;
			// RtEcgCtrl
			this.RtEcgCtrl.Font = new System.Drawing.Font("Arial", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
			this.RtEcgCtrl.Location = new System.Drawing.Point(0, 80);
			this.RtEcgCtrl.Name = "RtEcgCtrl";
			this.RtEcgCtrl.RtLeadGroup = DORDEREX.Stress.eLeadGroup.Std8;
			this.RtEcgCtrl.Size = new System.Drawing.Size(540, 636);
			this.RtEcgCtrl.TabIndex = 16;
			// TopBar
			this.TopBar.BackColor = System.Drawing.Color.FromArgb(58, 110, 165);
			this.TopBar.Font = new System.Drawing.Font("Arial", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
			this.TopBar.ForeColor = System.Drawing.SystemColors.ActiveCaptionText;
			this.TopBar.Location = new System.Drawing.Point(4, 4);
			this.TopBar.Name = "TopBar";
			this.TopBar.Size = new System.Drawing.Size(1016, 72);
			this.TopBar.TabIndex = 15;
			// StressRtForm
			this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None;
			this.ClientSize = new System.Drawing.Size(1018, 743);
			this.ControlBox = false;
			this.Controls.Add(this.AvgBeat0);
			this.Controls.Add(this.ExpandEcg);
			this.Controls.Add(this.MuscleLabel);
			this.Controls.Add(this.MuscleCombo);
			this.Controls.Add(this.Inst);
			this.Controls.Add(this.DriftCheck);
			this.Controls.Add(this.AcCheck);
			this.Controls.Add(this.BpLabel);
			this.Controls.Add(this.StLeadCombo);
			this.Controls.Add(this.StSlopeLabel);
			this.Controls.Add(this.StLevelLabel);
			this.Controls.Add(this.HeartRateLabel);
			this.Controls.Add(this.BpChart);
			this.Controls.Add(this.StChart);
			this.Controls.Add(this.HrChart);
			this.Controls.Add(this.AutoDetectX);
			this.Controls.Add(this.AvgBeatTabCtrl);
			this.Controls.Add(this.GainButton);
			this.Controls.Add(this.SweepSpeed);
			this.Controls.Add(this.LeadGroupCb);
			this.Controls.Add(this.ExerDevControl);
			this.Controls.Add(this.MessageDisplay);
			this.Controls.Add(this.RtEcgCtrl);
			this.Controls.Add(this.TopBar);
			this.Controls.Add(this.Protocol);
			this.Controls.Add(this.ProtocolLabel);
			this.Controls.Add(this.StageUp);
			this.Controls.Add(this.StageHold);
			this.Controls.Add(this.StageDown);
			this.Controls.Add(this.EnterBp);
			this.Controls.Add(this.SaveEcg);
			this.Controls.Add(this.Print);
			this.Controls.Add(this.Freeze);
			this.Controls.Add(this.AdjustST);
			this.Controls.Add(this.Settings);
			this.Controls.Add(this.RestingEcg);
			this.Controls.Add(this.ExitButton);
			this.Font = new System.Drawing.Font("Arial", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
			this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle;
			this.Name = "StressRtForm";
			this.ShowInTaskbar = false;
			this.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide;
			this.StartPosition = System.Windows.Forms.FormStartPosition.Manual;
			this.Text = "StressRtForm";
			this.Load += new System.EventHandler(this.StressRtForm_Load);
			this.AvgBeatTabCtrl.ResumeLayout(false);
			this.ChestLeadPage.ResumeLayout(false);
			this.LimbLeadPage.ResumeLayout(false);
			this.ExpandedBeatPage.ResumeLayout(false);
			((System.ComponentModel.ISupportInitialize)(this.AutoDetectX)).EndInit();
			((System.ComponentModel.ISupportInitialize)(this.HrChart)).EndInit();
			((System.ComponentModel.ISupportInitialize)(this.StChart)).EndInit();
			((System.ComponentModel.ISupportInitialize)(this.BpChart)).EndInit();
			this.ResumeLayout(false);
			this.PerformLayout();
		}
	}
}
