/*
 * Freezes a snapshot of 12-lead ECG samples and lets the user page through it. A producer feeds
 * samples into a 35000-slot ring buffer through AddSample and phase and stage state through
 * SetPhaseStageInfo, both under thisLock. Other callers can read recent strips straight from the
 * ring with GetSampleStrip or GetContinuousSampleStrip. Each time the control becomes visible, or
 * Refresh is clicked, LoadFreezeBuffer unrolls the ring into m_FreezeBuffer with the newest sample
 * last, and Back and Next move m_EndDisplayIdx one page at a time. UpdateDisplay then rebuilds the
 * polyline points, repaints, and works out which phase and stage the window end falls in; Save and
 * Print raise SavePrintEvent with that window and that time.
 */
using System;
using System.Drawing;
using System.Collections;
using System.ComponentModel;
using System.Windows.Forms;

namespace DORDEREX.Stress
{
	/// <summary>
	/// Summary description for FreezeCtrl.
	/// </summary>
	internal class FreezeCtrl : UserControl
	{
		private Button SaveButton;
		private Button PrintButton;
		private Button ForwardButton;
		private Button BackButton;
		private Label StageTimeDisplay;
		private Label PhaseTimeDisplay;
		private Label PhaseName;
		private Panel ScrollPanel;
		private Panel EcgPanel;
		private Label StageName;
		private Button RefreshButton;
		private Button HideButton;
		private Label FreezeDisplayLabel;

		private object thisLock = new object();
		/// <summary>
		/// Ring of raw samples; at the 500 samples per second the display code assumes, it spans 70
		/// seconds.
		/// </summary>
		private EcgSample[] m_CircularBuffer = new EcgSample[35000];
		/// <summary>
		/// Next slot AddSample writes; the newest sample sits at m_CurIdx - 1, wrapping to the last
		/// slot.
		/// </summary>
		private int m_CurIdx;
		/// <summary>
		/// Unrolled copy of the ring, newest sample last; slots below Length - m_FreezeSamples
		/// never received a sample.
		/// </summary>
		private EcgSample[] m_FreezeBuffer;
		private PhaseType m_PhaseType;
		private int m_PhaseSeconds;
		private int m_StageNumber;
		private int m_StageSeconds;
		private string m_strFreezePhaseName;
		private PhaseType m_FreezePhaseType;
		private int m_FreezePhaseSeconds;
		private string m_strFreezeStageName;
		private int m_FreezeStageNumber;
		private int m_FreezeStageSeconds;
		private PhaseType m_CurPhaseType;
		private int m_CurPhaseSeconds = 0;
		private string m_strCurStageName;
		private int m_CurStageSeconds = 0;
		/// <summary>
		/// Phase seconds last reported during Hookup before PreExercise began; the phase walk adds
		/// it to map negative pre-exercise times back into hookup time.
		/// </summary>
		private int m_PreExerciseStartTime = 0;
		private int m_DisplaySamples;
		private double m_DisplaySeconds;
		private int m_SampleWidth = 0;
		private PointF[][] m_Points;
		private double m_DeltaX;
		private double m_YScale;
		/// <summary>
		/// Index in m_FreezeBuffer of the last sample in the displayed window.
		/// </summary>
		private int m_EndDisplayIdx = 0;
		private Label Ch12Label;
		private Label Ch11Label;
		private Label Ch10Label;
		private Label Ch9Label;
		private Label Ch8Label;
		private Label Ch7Label;
		private Label Ch6Label;
		private Label Ch5Label;
		private Label Ch4Label;
		private Label Ch3Label;
		private Label Ch2Label;
		private Label Ch1Label;
		private const int FreezeBufferSeconds = 60;
		/// <summary>
		/// Only every fourth sample becomes a point, so a page covers four times as many raw
		/// samples as it has points.
		/// </summary>
		private const int PointsToSkip = 4;
		private int m_CircularSamples = 0;
		private int m_FreezeSamples = 0;
		private Scaling m_Scaling;
		private Font m_Font;
		private MajorGrid m_MajorGrid;
		private Pen m_BlackPen;
		private Pen m_WhitePen;
		private Pen m_EcgPen;
		private System.ComponentModel.IContainer components;

		private string m_strPhaseName = "";
		private string m_strStageName = "";
		private RT_SWEEP_SPEED m_SweepSpeed = RT_SWEEP_SPEED.NORMAL_25;
		private float m_Gain = 1.0f;

		private int m_CurrentSecond = 0;
		private const int SAVE_ECG_BUTTON_DISABLE_TIME = 5;
		private const int PRINT_ECG_BUTTON_DISABLE_TIME = 5;
		private int m_SaveEcgDisabledTime = 0;
		private int m_PrintEcgDisabledTime = 0;
		private System.Windows.Forms.Timer timer1;
		/// <summary>
		/// End index of the last page returned by GetContinuousSampleStrip, so the next call
		/// continues from it.
		/// </summary>
		private int m_PreviousSrcIdx = 0;
		private PhaseStageInfo m_PhaseStageInfo;
		private event System.EventHandler m_HideEventHandler = null;
		private event System.EventHandler m_SavePrintEventHandler = null;

		public FreezeCtrl()
		{
			// This call is required by the Windows.Forms Designer.
			InitializeComponent();

			m_BlackPen = new Pen(Color.Black, 1);
			m_WhitePen = new Pen(Color.White, 1);
			m_EcgPen = new Pen(Color.DarkBlue, 1);
			m_Scaling = new Scaling();
			m_MajorGrid = new MajorGrid(m_Scaling.MajorScaleWidth);
			m_Font = new System.Drawing.Font("Arial", m_Scaling.ScaleFontHeight(8.25f));

			// Scale the labels
			m_Scaling.ScaleControl(FreezeDisplayLabel, 4, 4, m_Font);
			m_Scaling.ScaleControl(PhaseName, 152, 4, m_Font);
			m_Scaling.ScaleControl(PhaseTimeDisplay, 256, 4, m_Font);
			m_Scaling.ScaleControl(StageName, 320, 4, m_Font);
			m_Scaling.ScaleControl(StageTimeDisplay, 424, 4, m_Font);

			m_Scaling.ScaleControl(ScrollPanel, 4, 24, null);

			m_Scaling.ScaleControl(BackButton, 4, 472, m_Font);
			m_Scaling.ScaleControl(ForwardButton, 80, 472, m_Font);
			m_Scaling.ScaleControl(PrintButton, 324, 472, m_Font);
			m_Scaling.ScaleControl(SaveButton, 400, 472, m_Font);
			m_Scaling.ScaleControl(RefreshButton, 156, 472, m_Font);
			m_Scaling.ScaleControl(HideButton, 235, 472, m_Font);
			m_Scaling.ScaleControl(EcgPanel, 32, 0, null);

			m_Scaling.ScaleControl(Ch1Label, 0, 44 - 1 , m_Font);
			m_Scaling.ScaleControl(Ch2Label, 0, 149, m_Font);
			m_Scaling.ScaleControl(Ch3Label, 0, 255, m_Font);
			m_Scaling.ScaleControl(Ch4Label, 0, 361, m_Font);
			m_Scaling.ScaleControl(Ch5Label, 0, 467, m_Font);
			m_Scaling.ScaleControl(Ch6Label, 0, 573, m_Font);
			m_Scaling.ScaleControl(Ch7Label, 0, 679, m_Font);
			m_Scaling.ScaleControl(Ch8Label, 0, 785, m_Font);
			m_Scaling.ScaleControl(Ch9Label, 0, 891, m_Font);
			m_Scaling.ScaleControl(Ch10Label, 0, 997, m_Font);
			m_Scaling.ScaleControl(Ch11Label, 0, 1100, m_Font);
			m_Scaling.ScaleControl(Ch12Label, 0, 1206, m_Font);

			// Sized like the ring so LoadFreezeBuffer can copy it slot for slot.
			m_FreezeBuffer = new EcgSample[m_CircularBuffer.Length];
			m_strFreezePhaseName = GenFunc.LoadString("HookupRt");
			PhaseName.Text = m_strFreezePhaseName;

			// Reads the scaled EcgPanel.Width, so it has to follow the ScaleControl calls.
			SetupForSweepSpeed();
			// A raw sample value of 410 maps to two major grid squares of height, before Gain is
			// applied.
			m_YScale = (m_Scaling.MajorScaleWidth * 2.0) / 410.0;
		}

		private void TestEnablePrintSaveEcgButtons()
		{
			// A button comes back only after more than five ticks: disabled at second 10, it is
			// re-enabled on the tick that reaches second 16.
			if (!SaveButton.Enabled  &&  (m_CurrentSecond - m_SaveEcgDisabledTime > SAVE_ECG_BUTTON_DISABLE_TIME))
			{
				SaveButton.Enabled = true;
			}
			if (!PrintButton.Enabled  &&  (m_CurrentSecond - m_PrintEcgDisabledTime > PRINT_ECG_BUTTON_DISABLE_TIME))
			{
				PrintButton.Enabled = true;
			}
		}


		private void SetupForSweepSpeed()
		{
			// Five major squares per second at normal speed; e.g. a 400 px panel with 20 px
			// squares gives 4 s, 8 s at slow speed, 2 s at fast.
			m_DisplaySeconds = EcgPanel.Width / (m_Scaling.MajorScaleWidth * 5.0);
			switch (m_SweepSpeed)
			{
				case RT_SWEEP_SPEED.SLOW_12_5: m_DisplaySeconds *= 2.0; break;
				case RT_SWEEP_SPEED.FAST_50: m_DisplaySeconds /= 2.0; break;
			}
			// Points per page: 500 samples per second over the span, thinned by four; 4 s gives
			// 500 points and a page of 2000 raw samples.
			m_DisplaySamples = Convert.ToInt32(((500.0 * m_DisplaySeconds) / 4.0));
			m_SampleWidth = m_DisplaySamples * 4;
			// New arrays start at (0,0), so LoadPointsArray has to fill them before the next
			// paint; UpdateDisplay does that.
			m_Points = new PointF[12][];
			for (int i = 0; i < 12; ++i)
			{
				m_Points[i] = new PointF[m_DisplaySamples];
			}
			// Horizontal pixels per point, e.g. 400 px / 500 points = 0.8 px.
			m_DeltaX = ((double)EcgPanel.Width / (double)m_DisplaySamples);
		}


		/// <summary>
		/// Clean up any resources being used.
		/// </summary>
		protected override void Dispose(bool disposing)
		{
			if (disposing)
			{
				if (components != null)
				{
					components.Dispose();
				}
			}
			base.Dispose(disposing);
		}

		#region Component Designer generated code
		/// <summary>
		/// Required method for Designer support - do not modify
		/// the contents of this method with the code editor.
		/// </summary>
		private void InitializeComponent()
		{
			this.components = new System.ComponentModel.Container();
			this.SaveButton = new System.Windows.Forms.Button();
			this.PrintButton = new System.Windows.Forms.Button();
			this.ForwardButton = new System.Windows.Forms.Button();
			this.BackButton = new System.Windows.Forms.Button();
			this.StageTimeDisplay = new System.Windows.Forms.Label();
			this.PhaseTimeDisplay = new System.Windows.Forms.Label();
			this.PhaseName = new System.Windows.Forms.Label();
			this.ScrollPanel = new System.Windows.Forms.Panel();
			this.Ch12Label = new System.Windows.Forms.Label();
			this.Ch11Label = new System.Windows.Forms.Label();
			this.Ch10Label = new System.Windows.Forms.Label();
			this.Ch9Label = new System.Windows.Forms.Label();
			this.Ch8Label = new System.Windows.Forms.Label();
			this.Ch7Label = new System.Windows.Forms.Label();
			this.Ch6Label = new System.Windows.Forms.Label();
			this.Ch5Label = new System.Windows.Forms.Label();
			this.Ch4Label = new System.Windows.Forms.Label();
			this.Ch3Label = new System.Windows.Forms.Label();
			this.Ch2Label = new System.Windows.Forms.Label();
			this.Ch1Label = new System.Windows.Forms.Label();
			this.EcgPanel = new System.Windows.Forms.Panel();
			this.StageName = new System.Windows.Forms.Label();
			this.RefreshButton = new System.Windows.Forms.Button();
			this.HideButton = new System.Windows.Forms.Button();
			this.FreezeDisplayLabel = new System.Windows.Forms.Label();
			this.timer1 = new System.Windows.Forms.Timer(this.components);
			this.ScrollPanel.SuspendLayout();
			this.SuspendLayout();
			// 
			// SaveButton
			// 
			this.SaveButton.Location = new System.Drawing.Point(400, 475);
			this.SaveButton.Name = "SaveButton";
			this.SaveButton.Size = new System.Drawing.Size(72, 24);
			this.SaveButton.TabIndex = 24;
			this.SaveButton.Text = "Save";
			this.SaveButton.Click += new System.EventHandler(this.SaveButton_Click);
			// 
			// PrintButton
			// 
			this.PrintButton.Location = new System.Drawing.Point(324, 475);
			this.PrintButton.Name = "PrintButton";
			this.PrintButton.Size = new System.Drawing.Size(72, 24);
			this.PrintButton.TabIndex = 23;
			this.PrintButton.Text = "Print";
			this.PrintButton.Click += new System.EventHandler(this.PrintButton_Click);
			// 
			// ForwardButton
			// 
			this.ForwardButton.Location = new System.Drawing.Point(80, 475);
			this.ForwardButton.Name = "ForwardButton";
			this.ForwardButton.Size = new System.Drawing.Size(72, 24);
			this.ForwardButton.TabIndex = 22;
			this.ForwardButton.Text = "Next >>";
			this.ForwardButton.Click += new System.EventHandler(this.ForwardButton_Click);
			// 
			// BackButton
			// 
			this.BackButton.Location = new System.Drawing.Point(3, 475);
			this.BackButton.Name = "BackButton";
			this.BackButton.Size = new System.Drawing.Size(72, 24);
			this.BackButton.TabIndex = 21;
			this.BackButton.Text = "<< Prev.";
			this.BackButton.Click += new System.EventHandler(this.BackButton_Click);
			// 
			// StageTimeDisplay
			// 
			this.StageTimeDisplay.BackColor = System.Drawing.Color.RoyalBlue;
			this.StageTimeDisplay.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
			this.StageTimeDisplay.ForeColor = System.Drawing.Color.White;
			this.StageTimeDisplay.Location = new System.Drawing.Point(424, 4);
			this.StageTimeDisplay.Name = "StageTimeDisplay";
			this.StageTimeDisplay.Size = new System.Drawing.Size(48, 16);
			this.StageTimeDisplay.TabIndex = 20;
			this.StageTimeDisplay.Text = "HH:MM";
			// 
			// PhaseTimeDisplay
			// 
			this.PhaseTimeDisplay.BackColor = System.Drawing.Color.RoyalBlue;
			this.PhaseTimeDisplay.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
			this.PhaseTimeDisplay.ForeColor = System.Drawing.Color.White;
			this.PhaseTimeDisplay.Location = new System.Drawing.Point(256, 4);
			this.PhaseTimeDisplay.Name = "PhaseTimeDisplay";
			this.PhaseTimeDisplay.Size = new System.Drawing.Size(48, 16);
			this.PhaseTimeDisplay.TabIndex = 17;
			this.PhaseTimeDisplay.Text = "HH:MM";
			// 
			// PhaseName
			// 
			this.PhaseName.BackColor = System.Drawing.Color.RoyalBlue;
			this.PhaseName.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
			this.PhaseName.ForeColor = System.Drawing.Color.White;
			this.PhaseName.Location = new System.Drawing.Point(152, 4);
			this.PhaseName.Name = "PhaseName";
			this.PhaseName.Size = new System.Drawing.Size(104, 16);
			this.PhaseName.TabIndex = 16;
			this.PhaseName.Text = "Pre-Exercise";
			// 
			// ScrollPanel
			// 
			this.ScrollPanel.AutoScroll = true;
			this.ScrollPanel.BackColor = System.Drawing.SystemColors.Control;
			this.ScrollPanel.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
			this.ScrollPanel.Controls.Add(this.Ch12Label);
			this.ScrollPanel.Controls.Add(this.Ch11Label);
			this.ScrollPanel.Controls.Add(this.Ch10Label);
			this.ScrollPanel.Controls.Add(this.Ch9Label);
			this.ScrollPanel.Controls.Add(this.Ch8Label);
			this.ScrollPanel.Controls.Add(this.Ch7Label);
			this.ScrollPanel.Controls.Add(this.Ch6Label);
			this.ScrollPanel.Controls.Add(this.Ch5Label);
			this.ScrollPanel.Controls.Add(this.Ch4Label);
			this.ScrollPanel.Controls.Add(this.Ch3Label);
			this.ScrollPanel.Controls.Add(this.Ch2Label);
			this.ScrollPanel.Controls.Add(this.Ch1Label);
			this.ScrollPanel.Controls.Add(this.EcgPanel);
			this.ScrollPanel.Font = new System.Drawing.Font("Arial", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((System.Byte)(0)));
			this.ScrollPanel.Location = new System.Drawing.Point(3, 27);
			this.ScrollPanel.Name = "ScrollPanel";
			this.ScrollPanel.Size = new System.Drawing.Size(470, 444);
			this.ScrollPanel.TabIndex = 14;
			// 
			// Ch12Label
			// 
			this.Ch12Label.BackColor = System.Drawing.SystemColors.Control;
			this.Ch12Label.Font = new System.Drawing.Font("Arial", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((System.Byte)(0)));
			this.Ch12Label.ForeColor = System.Drawing.SystemColors.ControlText;
			this.Ch12Label.Location = new System.Drawing.Point(0, 1206);
			this.Ch12Label.Name = "Ch12Label";
			this.Ch12Label.Size = new System.Drawing.Size(32, 20);
			this.Ch12Label.TabIndex = 46;
			this.Ch12Label.Text = "V6";
			this.Ch12Label.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
			// 
			// Ch11Label
			// 
			this.Ch11Label.BackColor = System.Drawing.SystemColors.Control;
			this.Ch11Label.Font = new System.Drawing.Font("Arial", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((System.Byte)(0)));
			this.Ch11Label.ForeColor = System.Drawing.SystemColors.ControlText;
			this.Ch11Label.Location = new System.Drawing.Point(0, 1100);
			this.Ch11Label.Name = "Ch11Label";
			this.Ch11Label.Size = new System.Drawing.Size(32, 20);
			this.Ch11Label.TabIndex = 45;
			this.Ch11Label.Text = "V5";
			this.Ch11Label.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
			// 
			// Ch10Label
			// 
			this.Ch10Label.BackColor = System.Drawing.SystemColors.Control;
			this.Ch10Label.Font = new System.Drawing.Font("Arial", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((System.Byte)(0)));
			this.Ch10Label.ForeColor = System.Drawing.SystemColors.ControlText;
			this.Ch10Label.Location = new System.Drawing.Point(0, 997);
			this.Ch10Label.Name = "Ch10Label";
			this.Ch10Label.Size = new System.Drawing.Size(32, 20);
			this.Ch10Label.TabIndex = 44;
			this.Ch10Label.Text = "V4";
			this.Ch10Label.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
			// 
			// Ch9Label
			// 
			this.Ch9Label.BackColor = System.Drawing.SystemColors.Control;
			this.Ch9Label.Font = new System.Drawing.Font("Arial", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((System.Byte)(0)));
			this.Ch9Label.ForeColor = System.Drawing.SystemColors.ControlText;
			this.Ch9Label.Location = new System.Drawing.Point(0, 891);
			this.Ch9Label.Name = "Ch9Label";
			this.Ch9Label.Size = new System.Drawing.Size(32, 20);
			this.Ch9Label.TabIndex = 43;
			this.Ch9Label.Text = "V3";
			this.Ch9Label.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
			// 
			// Ch8Label
			// 
			this.Ch8Label.BackColor = System.Drawing.SystemColors.Control;
			this.Ch8Label.Font = new System.Drawing.Font("Arial", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((System.Byte)(0)));
			this.Ch8Label.ForeColor = System.Drawing.SystemColors.ControlText;
			this.Ch8Label.Location = new System.Drawing.Point(0, 785);
			this.Ch8Label.Name = "Ch8Label";
			this.Ch8Label.Size = new System.Drawing.Size(32, 20);
			this.Ch8Label.TabIndex = 42;
			this.Ch8Label.Text = "V2";
			this.Ch8Label.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
			// 
			// Ch7Label
			// 
			this.Ch7Label.BackColor = System.Drawing.SystemColors.Control;
			this.Ch7Label.Font = new System.Drawing.Font("Arial", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((System.Byte)(0)));
			this.Ch7Label.ForeColor = System.Drawing.SystemColors.ControlText;
			this.Ch7Label.Location = new System.Drawing.Point(0, 679);
			this.Ch7Label.Name = "Ch7Label";
			this.Ch7Label.Size = new System.Drawing.Size(32, 20);
			this.Ch7Label.TabIndex = 41;
			this.Ch7Label.Text = "V1";
			this.Ch7Label.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
			// 
			// Ch6Label
			// 
			this.Ch6Label.BackColor = System.Drawing.SystemColors.Control;
			this.Ch6Label.Font = new System.Drawing.Font("Arial", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((System.Byte)(0)));
			this.Ch6Label.ForeColor = System.Drawing.SystemColors.ControlText;
			this.Ch6Label.Location = new System.Drawing.Point(0, 573);
			this.Ch6Label.Name = "Ch6Label";
			this.Ch6Label.Size = new System.Drawing.Size(32, 20);
			this.Ch6Label.TabIndex = 40;
			this.Ch6Label.Text = "aVF";
			this.Ch6Label.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
			// 
			// Ch5Label
			// 
			this.Ch5Label.BackColor = System.Drawing.SystemColors.Control;
			this.Ch5Label.Font = new System.Drawing.Font("Arial", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((System.Byte)(0)));
			this.Ch5Label.ForeColor = System.Drawing.SystemColors.ControlText;
			this.Ch5Label.Location = new System.Drawing.Point(0, 467);
			this.Ch5Label.Name = "Ch5Label";
			this.Ch5Label.Size = new System.Drawing.Size(32, 20);
			this.Ch5Label.TabIndex = 39;
			this.Ch5Label.Text = "aVL";
			this.Ch5Label.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
			// 
			// Ch4Label
			// 
			this.Ch4Label.BackColor = System.Drawing.SystemColors.Control;
			this.Ch4Label.Font = new System.Drawing.Font("Arial", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((System.Byte)(0)));
			this.Ch4Label.ForeColor = System.Drawing.SystemColors.ControlText;
			this.Ch4Label.Location = new System.Drawing.Point(0, 361);
			this.Ch4Label.Name = "Ch4Label";
			this.Ch4Label.Size = new System.Drawing.Size(32, 20);
			this.Ch4Label.TabIndex = 38;
			this.Ch4Label.Text = "aVR";
			this.Ch4Label.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
			// 
			// Ch3Label
			// 
			this.Ch3Label.BackColor = System.Drawing.SystemColors.Control;
			this.Ch3Label.Font = new System.Drawing.Font("Arial", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((System.Byte)(0)));
			this.Ch3Label.ForeColor = System.Drawing.SystemColors.ControlText;
			this.Ch3Label.Location = new System.Drawing.Point(0, 255);
			this.Ch3Label.Name = "Ch3Label";
			this.Ch3Label.Size = new System.Drawing.Size(32, 20);
			this.Ch3Label.TabIndex = 37;
			this.Ch3Label.Text = "III";
			this.Ch3Label.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
			// 
			// Ch2Label
			// 
			this.Ch2Label.BackColor = System.Drawing.SystemColors.Control;
			this.Ch2Label.Font = new System.Drawing.Font("Arial", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((System.Byte)(0)));
			this.Ch2Label.ForeColor = System.Drawing.SystemColors.ControlText;
			this.Ch2Label.Location = new System.Drawing.Point(0, 149);
			this.Ch2Label.Name = "Ch2Label";
			this.Ch2Label.Size = new System.Drawing.Size(32, 20);
			this.Ch2Label.TabIndex = 36;
			this.Ch2Label.Text = "II";
			this.Ch2Label.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
			// 
			// Ch1Label
			// 
			this.Ch1Label.BackColor = System.Drawing.SystemColors.Control;
			this.Ch1Label.Font = new System.Drawing.Font("Arial", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((System.Byte)(0)));
			this.Ch1Label.ForeColor = System.Drawing.SystemColors.ControlText;
			this.Ch1Label.Location = new System.Drawing.Point(0, 43);
			this.Ch1Label.Name = "Ch1Label";
			this.Ch1Label.Size = new System.Drawing.Size(32, 20);
			this.Ch1Label.TabIndex = 35;
			this.Ch1Label.Text = "I";
			this.Ch1Label.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
			// 
			// EcgPanel
			// 
			this.EcgPanel.BackColor = System.Drawing.SystemColors.Control;
			this.EcgPanel.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
			this.EcgPanel.Location = new System.Drawing.Point(32, 0);
			this.EcgPanel.Name = "EcgPanel";
			this.EcgPanel.Size = new System.Drawing.Size(416, 1272);
			this.EcgPanel.TabIndex = 0;
			this.EcgPanel.Paint += new System.Windows.Forms.PaintEventHandler(this.EcgPanel_Paint);
			// 
			// StageName
			// 
			this.StageName.BackColor = System.Drawing.Color.RoyalBlue;
			this.StageName.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
			this.StageName.ForeColor = System.Drawing.Color.White;
			this.StageName.Location = new System.Drawing.Point(320, 4);
			this.StageName.Name = "StageName";
			this.StageName.Size = new System.Drawing.Size(104, 16);
			this.StageName.TabIndex = 19;
			this.StageName.Text = "Supine";
			// 
			// RefreshButton
			// 
			this.RefreshButton.Location = new System.Drawing.Point(156, 476);
			this.RefreshButton.Name = "RefreshButton";
			this.RefreshButton.Size = new System.Drawing.Size(75, 23);
			this.RefreshButton.TabIndex = 25;
			this.RefreshButton.Text = "Refresh";
			this.RefreshButton.Click += new System.EventHandler(this.RefreshButton_Click);
			// 
			// HideButton
			// 
			this.HideButton.Location = new System.Drawing.Point(236, 476);
			this.HideButton.Name = "HideButton";
			this.HideButton.Size = new System.Drawing.Size(75, 23);
			this.HideButton.TabIndex = 26;
			this.HideButton.Text = "Hide";
			this.HideButton.Click += new System.EventHandler(this.HideButton_Click);
			// 
			// FreezeDisplayLabel
			// 
			this.FreezeDisplayLabel.BackColor = System.Drawing.Color.RoyalBlue;
			this.FreezeDisplayLabel.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
			this.FreezeDisplayLabel.ForeColor = System.Drawing.Color.White;
			this.FreezeDisplayLabel.Location = new System.Drawing.Point(4, 4);
			this.FreezeDisplayLabel.Name = "FreezeDisplayLabel";
			this.FreezeDisplayLabel.Size = new System.Drawing.Size(104, 16);
			this.FreezeDisplayLabel.TabIndex = 27;
			this.FreezeDisplayLabel.Text = "Freeze Display";
			// 
			// timer1
			// 
			this.timer1.Interval = 1000;
			this.timer1.Tick += new System.EventHandler(this.timer1_Tick);
			// 
			// FreezeCtrl
			// 
			this.Controls.Add(this.FreezeDisplayLabel);
			this.Controls.Add(this.HideButton);
			this.Controls.Add(this.RefreshButton);
			this.Controls.Add(this.SaveButton);
			this.Controls.Add(this.PrintButton);
			this.Controls.Add(this.ForwardButton);
			this.Controls.Add(this.BackButton);
			this.Controls.Add(this.StageTimeDisplay);
			this.Controls.Add(this.PhaseTimeDisplay);
			this.Controls.Add(this.PhaseName);
			this.Controls.Add(this.ScrollPanel);
			this.Controls.Add(this.StageName);
			this.Font = new System.Drawing.Font("Arial", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((System.Byte)(0)));
			this.Name = "FreezeCtrl";
			this.Size = new System.Drawing.Size(476, 502);
			this.Load += new System.EventHandler(this.FreezeCtrl_Load);
			this.VisibleChanged += new System.EventHandler(this.FreezeCtrl_VisibleChanged);
			this.Paint += new System.Windows.Forms.PaintEventHandler(this.FreezeCtrl_Paint);
			this.ScrollPanel.ResumeLayout(false);
			this.ResumeLayout(false);

		}
		#endregion

		private void EcgPanel_Paint(object sender, PaintEventArgs e)
		{
			Graphics g = e.Graphics;
			// The grid is drawn first so the traces sit on top of it.
			m_MajorGrid.DrawGrid(g, EcgPanel.Width, EcgPanel.Height);
			g.SmoothingMode = System.Drawing.Drawing2D.SmoothingMode.AntiAlias; 
			g.PixelOffsetMode = System.Drawing.Drawing2D.PixelOffsetMode.Default; 
			for (int i = 0; i < 12; ++i)
			{
				g.DrawLines(m_EcgPen, m_Points[i]);
			}
		}

		private void FreezeCtrl_Paint(object sender, PaintEventArgs e)
		{
			Graphics g = e.Graphics;
			// White top and left edges with black bottom and right edges give a raised border.
			g.DrawLine(m_WhitePen, 0, 0, 0, this.Height);
			g.DrawLine(m_WhitePen, 0, 0, this.Width, 0);
			g.DrawLine(m_BlackPen, 0, this.Height - 1, this.Width, this.Height - 1);
			g.DrawLine(m_BlackPen, this.Width - 1, 0, this.Width - 1, this.Height);
		}

		public void AddSample(EcgSample Samp)
		{
			lock(thisLock)
			{
				// Once full, the oldest sample is overwritten; the count saturates at the ring
				// length, so it tells how many slots hold real data.
				m_CircularBuffer[m_CurIdx++] = Samp;
				if (m_CurIdx >= m_CircularBuffer.Length)
				{
					m_CurIdx = 0;
				}
				if (m_CircularSamples < m_CircularBuffer.Length)
				{
					++m_CircularSamples;
				}
			}
		}

		public void GetSampleStrip(ref EcgSample[] Samples)
		{
			// Fills the whole array oldest first, newest at the last index; with fewer real
			// samples than requested, the leading entries come from unfilled ring slots.
			int Length = Samples.Length;
			int si = Length - 1;
			lock (thisLock)
			{
				int CurIdx = m_CurIdx - 1;
				if (CurIdx < 0)
				{
					CurIdx = m_CircularBuffer.Length - 1;
				}
				for (int i = 0; i < Length; ++i)
				{
					Samples[si--] = m_CircularBuffer[CurIdx--];
					if (CurIdx < 0)
					{
						CurIdx = m_CircularBuffer.Length - 1;
					}
				}
			}
		}

        public void GetContinuousSampleStrip(ref EcgSample[] Samples, bool FirstPage)
        {
            int Length = Samples.Length;
            int si = Length - 1;
            lock (thisLock)
            {
                int CurIdx;

                // The first page ends 999 samples before the newest; each later page ends
                // Samples.Length further on, so a page of 1000 ending at e is followed by
                // e+1..e+1000 with no gap or overlap.
                if (FirstPage)
                {
                    CurIdx = m_CurIdx - 1000;
                    if (CurIdx < 0)
                    {
                        CurIdx += m_CircularBuffer.Length;
                    }

                    m_PreviousSrcIdx = CurIdx;
                }
                else
                {
                    CurIdx = m_PreviousSrcIdx + Samples.Length;
                    if (CurIdx >= m_CircularBuffer.Length)
                    {
                        CurIdx -= m_CircularBuffer.Length;
                    }
                    m_PreviousSrcIdx = CurIdx;
                }

                for (int i = 0; i < Length; ++i)
                {
                    Samples[si--] = m_CircularBuffer[CurIdx--];
                    if (CurIdx < 0)
                    {
                        CurIdx = m_CircularBuffer.Length - 1;
                    }
                }
            }
        }




		private void SetTimeDisplay(Label Lbl, int Seconds)
		{
			// FreezeBufferSeconds (60) serves as seconds per minute here: 125 becomes "02:05".
			Lbl.Text = String.Format("{0:#00}:{1:#00}", Seconds / FreezeBufferSeconds, Seconds % FreezeBufferSeconds);
		}


		private void UpdatePhaseAndStageDisplays()
		{
			// Seconds by which the window end precedes the freeze moment, at 500 samples per
			// second with integer division: an end of 29999 in 35000 slots gives 5001/500 = 10.
			int CurrentPhaseTime = m_FreezePhaseSeconds - ((m_FreezeBuffer.Length - m_EndDisplayIdx) / 500);

			if (m_FreezePhaseType == PhaseType.Hookup)
			{
				m_strFreezePhaseName = GenFunc.LoadString("HookupRt");
				PhaseName.Text = m_strFreezePhaseName;
				StageName.Visible = false;
				StageTimeDisplay.Visible = false;
				// Hookup has no earlier phase, so a negative time clamps to zero.
				if (CurrentPhaseTime < 0)
				{
					CurrentPhaseTime = 0;
				}
				SetTimeDisplay(PhaseTimeDisplay, CurrentPhaseTime);

				m_CurPhaseType = PhaseType.Hookup;
				m_CurPhaseSeconds = CurrentPhaseTime;
				m_strCurStageName = "";
				m_CurStageSeconds = 0;
			}
			else
			{
				m_CurPhaseType = m_FreezePhaseType;
				StageInfo CurInfo = null;
				
				if (CurrentPhaseTime >= 0)
				{
					PhaseName.Text = m_strFreezePhaseName;
					m_CurPhaseSeconds = CurrentPhaseTime;
					SetTimeDisplay(PhaseTimeDisplay, CurrentPhaseTime);
					CurInfo = GetStageInfo(m_FreezePhaseType, CurrentPhaseTime);
					if (CurInfo != null)
					{
						StageName.Text = CurInfo.StageName;
						int StageTime = CurrentPhaseTime - CurInfo.StartTime;
						SetTimeDisplay(StageTimeDisplay, StageTime);
						m_CurStageSeconds = StageTime;
						m_strCurStageName = CurInfo.StageName;
					}
				}
				else
				{
					// The window end lies before the frozen phase began, so step back one phase at
					// a time, adding the earlier phase's length, until the time is non-negative:
					// Recovery at -30 with a 600 s exercise duration becomes Exercise at 570.
					bool Found = false;
					string PhaseName1 = "";
					while (!Found)
					{
						if (m_CurPhaseType == PhaseType.PreExercise)
						{
							m_CurPhaseType = PhaseType.Hookup;
							PhaseName1 = GenFunc.LoadString("HookupRt");
							// Reaching Hookup ends the walk even if the sum is still negative.
							CurrentPhaseTime = m_PreExerciseStartTime + CurrentPhaseTime;
							m_strCurStageName = "";
							// For Hookup, GetStageInfo returns null, so the stage labels are
							// hidden below.
							m_CurStageSeconds = CurrentPhaseTime;
							Found = true;
						}
						else if (m_CurPhaseType == PhaseType.Exercise)
						{
							m_CurPhaseType = PhaseType.PreExercise;
							PhaseName1 = GenFunc.LoadString("PreExercise");
							CurrentPhaseTime = m_PhaseStageInfo.ExerciseStartSeconds + CurrentPhaseTime;
							if (CurrentPhaseTime >= 0)
							{
								Found = true;
							}
						}
						else if (m_CurPhaseType == PhaseType.Recovery)
						{
							m_CurPhaseType = PhaseType.Exercise;
							PhaseName1 = GenFunc.LoadString("Exercise");
							CurrentPhaseTime = m_PhaseStageInfo.ExercisePhaseDuration + CurrentPhaseTime;
							if (CurrentPhaseTime >= 0)
							{
								Found = true;
							}
						}
					}
					PhaseName.Text = PhaseName1;
					SetTimeDisplay(PhaseTimeDisplay, CurrentPhaseTime);
					
					CurInfo = GetStageInfo(m_CurPhaseType, CurrentPhaseTime);
					m_CurPhaseSeconds = CurrentPhaseTime;
					if (CurInfo != null)
					{
						StageName.Text = CurInfo.StageName;
						int StageTime = CurrentPhaseTime - CurInfo.StartTime;
						SetTimeDisplay(StageTimeDisplay, StageTime);
						m_strCurStageName = CurInfo.StageName;
						m_CurStageSeconds = StageTime;
					}
				}

				// Stage labels are made visible only when a stage was found; otherwise they keep
				// their previous visibility.
				if (m_CurPhaseType != PhaseType.Hookup)
				{
					if (CurInfo != null)
					{
						StageName.Visible = true;
						StageTimeDisplay.Visible = true;
					}
				}
				else
				{
					StageName.Visible = false;
					StageTimeDisplay.Visible = false;
				}
			}
		}


		private StageInfo GetStageInfo(PhaseType Phase, int CurrentPhaseTime)
		{
			ArrayList Stages = null;
			int RefTime = 0;
			StageInfo ReturnValue = null;

			// Hookup leaves Stages null, so no stage is returned.
			switch (Phase)
			{
				case PhaseType.PreExercise: Stages = m_PhaseStageInfo.PreExerStages; break;
				case PhaseType.Exercise: Stages = m_PhaseStageInfo.ExerciseStages; RefTime = m_PhaseStageInfo.ExerciseStartSeconds; break;
				case PhaseType.Recovery: Stages = m_PhaseStageInfo.RecoveryStages; RefTime = m_PhaseStageInfo.RecoveryStartSeconds; break;
			}
			
			if (Stages == null)
			{
				return null;
			}

			// No recorded stages: a synthetic stage carrying the frozen stage name covers 0 up to
			// the current time.
			if (Stages.Count == 0)
			{
				ReturnValue = new StageInfo();
				ReturnValue.StageName = m_strFreezeStageName;
				ReturnValue.StartTime = 0;
				ReturnValue.StopTime = Convert.ToInt16(CurrentPhaseTime);
			}
			else
			{
				StageInfo LastInfo = (StageInfo)Stages[Stages.Count-1];
				// Past the last recorded stage: a synthetic stage runs from its stop time to the
				// current time under the frozen stage name.
				if (CurrentPhaseTime > LastInfo.StopTime)
				{
					ReturnValue = new StageInfo();
					ReturnValue.StageName = m_strFreezeStageName;
					ReturnValue.StartTime = LastInfo.StopTime;
					ReturnValue.StopTime = (Int16)CurrentPhaseTime;
				}
				else
				{
					// Picks the first stage with StartTime <= t < StopTime; a time equal to the
					// last StopTime matches none and yields null.
					for (int i = 0; i < Stages.Count  &&  ReturnValue == null; ++i)
					{
						StageInfo Info = (StageInfo)Stages[i];
						if (CurrentPhaseTime >= Info.StartTime  &&  CurrentPhaseTime < Info.StopTime)
						{
							ReturnValue = Info;
						}
					}
				}
			}

			return ReturnValue;
		}


		public void InitPhaseStageInfo(PhaseStageInfo Info)
		{
			// Read by GetStageInfo and the phase walk, so it needs to be set before a non-Hookup
			// snapshot is displayed.
			m_PhaseStageInfo = Info;
		}

		public void SetPhaseStageInfo(string strPhaseName, PhaseType CurPhaseType, int PhaseSeconds, 
									string strStageName, int StageNumber, int StageSeconds)
		{
			lock(thisLock)
			{
				// On the first update in PreExercise after Hookup, m_PhaseSeconds still holds the
				// last hookup time.
				if (CurPhaseType == PhaseType.PreExercise  &&  m_PhaseType == PhaseType.Hookup)
				{
					m_PreExerciseStartTime = m_PhaseSeconds;
				}
				
				m_strPhaseName = strPhaseName;
				m_PhaseType = CurPhaseType;
				m_PhaseSeconds = PhaseSeconds;
				m_strStageName = strStageName;
				m_StageNumber = StageNumber;
				m_StageSeconds = StageSeconds;
			}
		}

		private void LoadFreezeBuffer()
		{
			int CurIdx;
			lock(thisLock)
			{
				// The newest index and the phase and stage values are taken together under the
				// lock so they describe the same moment.
				CurIdx = m_CurIdx - 1;
				if (CurIdx < 0)
				{
					CurIdx = m_CircularBuffer.Length - 1;
				}
				m_FreezeSamples = m_CircularSamples;
				m_strFreezePhaseName = m_strPhaseName;
				m_FreezePhaseType = m_PhaseType;
				m_FreezePhaseSeconds = m_PhaseSeconds;
				m_strFreezeStageName = m_strStageName;
				m_FreezeStageNumber = m_StageNumber;
				m_FreezeStageSeconds = m_StageSeconds;
			}
			int Length = m_CircularBuffer.Length;
			int fi = Length - 1;
			// Walks backwards from the newest sample, so the freeze buffer's last slot is the
			// newest and its first slot the oldest.
			for (int i = 0; i < Length; ++i)
			{
				m_FreezeBuffer[fi--] = m_CircularBuffer[CurIdx--];
				if (CurIdx < 0)
				{
					CurIdx = Length - 1;
				}
			}
			// Viewing starts at the most recent page.
			m_EndDisplayIdx = m_FreezeBuffer.GetLength(0)-1;
		}

		private void FreezeCtrl_VisibleChanged(object sender, EventArgs e)
		{
			if (this.Visible)
			{
				// Every show takes a fresh snapshot.
				LoadFreezeBuffer();
				UpdateDisplay();
			}
		}

		private void LoadPointsArray()
		{
			// The window covers m_SampleWidth raw samples ending at m_EndDisplayIdx; the start
			// never drops below 5000, so the first 5000 samples (10 s) are never shown, and the
			// end is moved up to keep a full page.
			int StartIdx = m_EndDisplayIdx - m_SampleWidth + 1;
			if (StartIdx < 5000)
			{
				StartIdx = 5000;
				m_EndDisplayIdx = StartIdx + m_SampleWidth - 1;
			}

			double XPos = 0.0;
			for (int ch = 0; ch < 12; ++ch)
			{
				// Each channel gets a Height/12 band with a centred baseline: at 1272 px the band
				// is 106, channel 0 sits at 53 and channel 1 at 159.
				int YBase = (EcgPanel.Height / 12 / 2) + (ch * EcgPanel.Height / 12);
				XPos = 0;
				int pi = 0;
				for (int dataIdx = StartIdx; dataIdx <= m_EndDisplayIdx; dataIdx += PointsToSkip)
				{
					m_Points[ch][pi].X = Convert.ToSingle(XPos);
					// Subtracted because screen Y grows downward, so positive values draw upward.
					m_Points[ch][pi].Y = Convert.ToSingle(YBase - (m_FreezeBuffer[dataIdx].Get12LeadSampleFromIdx(ch, true) * m_YScale * m_Gain));
					XPos += m_DeltaX;
					++pi;
				}
			}
		}

		/// <summary>
		/// Unknown values fall back to a gain of 1.
		/// </summary>
		public ECG_GAIN Gain
		{
			set
			{
				switch (value)
				{
					case ECG_GAIN.ONE_HALF: m_Gain = 0.5f; break;
					case ECG_GAIN.STANDARD: m_Gain = 1.0f; break;
					case ECG_GAIN.TIMES_TWO: m_Gain = 2.0f; break;
					default: m_Gain = 1.0f; break;
				}
				// Redraws at once only when visible; otherwise the next show rebuilds the points.
				if (this.Visible)
				{
					UpdateDisplay();
				}
			}
		}

		public event EventHandler HideEvent
		{
			add
			{ 
				m_HideEventHandler += value;
			}
			remove
			{ 
				m_HideEventHandler -= value;
			}
		}
		public event EventHandler SavePrintEvent
		{
			add
			{
				m_SavePrintEventHandler += value;
			}
			remove
			{
				m_SavePrintEventHandler -= value;
			}
		}

		public RT_SWEEP_SPEED SweepSpeed
		{
			set
			{
				m_SweepSpeed = value;
				// Reallocates the point arrays for the new span.
				SetupForSweepSpeed();
				if (this.Visible)
				{
					UpdateDisplay();
				}
			}
		}

		/// <summary>
		/// Points are built first so the paint from Refresh uses them; the phase labels come next
		/// and set the m_Cur* fields that DoSavePrint reads.
		/// </summary>
		private void UpdateDisplay()
		{
			LoadPointsArray();
			this.Refresh();
			UpdatePhaseAndStageDisplays();
		}


		private void BackButton_Click(object sender, EventArgs e)
		{
			// The new end is one page earlier; it is accepted only if it stays inside the filled
			// region and at or above 5000.
			int MaxStart = m_EndDisplayIdx - m_SampleWidth;
		
			if (MaxStart >= m_FreezeBuffer.Length - m_FreezeSamples &&
				MaxStart >= 5000)
			{
				m_EndDisplayIdx = MaxStart;
				UpdateDisplay();
			}
		}


		private void ForwardButton_Click(object sender, EventArgs e)
		{
			// Already on the newest page; otherwise advance one page, clamped to the last index.
			if (m_EndDisplayIdx != m_FreezeBuffer.GetLength(0)-1)
			{
				m_EndDisplayIdx += m_SampleWidth;
				if (m_EndDisplayIdx > m_FreezeBuffer.GetLength(0)-1)
				{
					m_EndDisplayIdx = m_FreezeBuffer.GetLength(0)-1;
				}
				UpdateDisplay();
			}
		}


		private void RefreshButton_Click(object sender, EventArgs e)
		{
			// Takes a new snapshot of the ring and jumps to its newest page.
			LoadFreezeBuffer();
			UpdateDisplay();
			this.Refresh();
		}


		private void HideButton_Click(object sender, EventArgs e)
		{
			if (m_HideEventHandler != null)
			{
				m_HideEventHandler(this, new EventArgs());
			}
		}


		private void PrintButton_Click(object sender, EventArgs e)
		{
			// Stays disabled until the timer re-enables it after more than five seconds.
			PrintButton.Enabled = false;
			m_PrintEcgDisabledTime = m_CurrentSecond;
			DoSavePrint(false);
		}


		private void SaveButton_Click(object sender, EventArgs e)
		{
			SaveButton.Enabled = false;
			m_SaveEcgDisabledTime = m_CurrentSecond;
			DoSavePrint(true);
		}

		private void DoSavePrint(bool IsSave)
		{
			if (m_SavePrintEventHandler != null)
			{
				SavePrintEventArgs Args = new SavePrintEventArgs();

				// Print also sets SaveStrip.
				if (IsSave)
				{
					Args.SaveStrip = true;
					Args.PrintStrip = false;
				}
				else
				{
					Args.SaveStrip = true;
					Args.PrintStrip = true;
				}

				Args.RhyStrip = new RhythmStrip();
				int DestIdx = Args.RhyStrip.EcgData.Length-1;
				int SrcIdx = m_EndDisplayIdx;
				// When the window ends before the strip length, the strip takes the first
				// DestIdx+1 samples of the buffer so it is still completely filled.
				if (SrcIdx < DestIdx) SrcIdx = DestIdx;
				for (; SrcIdx >= 0 && DestIdx >= 0; --SrcIdx, --DestIdx)
				{
					Args.RhyStrip.EcgData[DestIdx] = m_FreezeBuffer[SrcIdx];
				}

				// The m_Cur* fields come from the last UpdatePhaseAndStageDisplays, so the time
				// describes the window end.
				Args.RhyStrip.PhaseAndStage.Phase = m_CurPhaseType;
				Args.RhyStrip.PhaseAndStage.PhaseTime = (Int16)m_CurPhaseSeconds;
				Args.RhyStrip.PhaseAndStage.Stage = m_strCurStageName;
				Args.RhyStrip.PhaseAndStage.StageTime = (Int16)m_CurStageSeconds;

				m_SavePrintEventHandler(this, Args);
			}
		}

		private void FreezeCtrl_Load(object sender, EventArgs e)
		{
			// Starts scrolled to the bottom channels; the timer counts seconds for re-enabling the
			// buttons.
			ShowChestLeads();
			timer1.Enabled = true;
		}

		public void ShowChestLeads()
		{
			// Scrolling by the height difference brings the bottom of EcgPanel into view.
			Point pt = new Point(0, EcgPanel.Height - ScrollPanel.Height);
			ScrollPanel.AutoScrollPosition = pt;
		}


		public void ShowLimbLeads()
		{
			Point pt = new Point(0, 0);
			ScrollPanel.AutoScrollPosition = pt;
		}

		private void timer1_Tick(object sender, System.EventArgs e)
		{
			// One tick per second, since the interval is 1000 ms.
			m_CurrentSecond = m_CurrentSecond + 1;

			TestEnablePrintSaveEcgButtons();
		}

	}
}
