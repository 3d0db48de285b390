/*
 * A Windows Forms bar that shows the phase and stage names with their elapsed times, plus
 * workload, heart rate, METs, blood pressure, double product and VE readouts. The constructor
 * loads the localized label text from a resource manager, scales the fonts and child controls, and
 * fills in placeholder values. SetupDisplay must then be called with the test type so the first
 * two displays get the right labels and widths. After that, the write-only properties push live
 * values into the child controls.
 */
using System;
using System.Drawing;
using System.Windows.Forms;
using System.Resources;

namespace DORDEREX.Stress
{
	internal class TopBarControl : System.Windows.Forms.UserControl
	{
		private Label PhaseName;
		private Label StageName;
		private Label PhaseTime;
		private Label StageTime;
		/// <summary>
		/// Design width of SpeedDisplay. The treadmill and ergometer setups restore it, scaled,
		/// which undoes the widening done by the pharmacological setup.
		/// </summary>
		private const int DEFAULT_SPEED_WIDTH = 84;
	  	private LabeledDisplay SpeedDisplay;
		private LabeledDisplay GradeDisplay;
		private TargetProgressDisplay MetsDisplay;
		private LabeledDisplay BpDisplay;
		private TargetProgressDisplay HeartRateDisplay;
		private LabeledDisplay DpDisplay;
		private LabeledDisplay VeMinDisplay;

		private bool m_UsingMetric;
		private TestType m_TestType;
		private Scaling m_Scaling;
		private Font m_LabelFont;
		private Font m_LargeFont;
		private string m_DoseUnits = "";

		private ResourceManager m_RM;

		private System.ComponentModel.Container components = null;

		public TopBarControl()
		{
			m_RM = new ResourceManager("DORDEREX.Stress.SyroNiaStrings", typeof(TopBarControl).Assembly);
			InitializeComponent();
			
			m_Scaling = new Scaling();
			
			// The point sizes match the ones InitializeComponent gives the name labels (15.75) and
			// the time labels (20.25), passed through Scaling so they follow the screen.
			m_LabelFont = new Font("Arial",(float)m_Scaling.ScaleFontHeight((float)15.75),FontStyle.Regular);

			m_LargeFont = new Font("Arial",(float)m_Scaling.ScaleFontHeight((float)20.25),FontStyle.Regular);

			// Scaling runs only outside design mode. Each composite display is scaled with a null
			// font and then told to ReScaleNow so its inner parts follow the new size.
			if(!this.DesignMode)
			{
				m_Scaling.ScaleControl(PhaseName,m_LabelFont);
				m_Scaling.ScaleControl(StageName,m_LabelFont);
				m_Scaling.ScaleControl(PhaseTime,m_LargeFont);
				m_Scaling.ScaleControl(StageTime,m_LargeFont);

				m_Scaling.ScaleControl(SpeedDisplay, null);
				SpeedDisplay.ReScaleNow();

				m_Scaling.ScaleControl(GradeDisplay, null);
				GradeDisplay.ReScaleNow();

				m_Scaling.ScaleControl(HeartRateDisplay, null);
				HeartRateDisplay.ReScaleNow();

				m_Scaling.ScaleControl(MetsDisplay, null);
				MetsDisplay.ReScaleNow();

				m_Scaling.ScaleControl(BpDisplay, null);
				BpDisplay.ReScaleNow();
			
				m_Scaling.ScaleControl(DpDisplay, null);
				DpDisplay.ReScaleNow();

				m_Scaling.ScaleControl(VeMinDisplay, null);
				VeMinDisplay.ReScaleNow();
			}

			// Placeholder text such as "----" and "---/---" stays until the first real value is
			// set.
			GradeDisplay.Label = m_RM.GetString("GradePercent");
			GradeDisplay.Value = "----";

			HeartRateDisplay.Label = m_RM.GetString("HeartRate");
			HeartRateDisplay.LabelMax = m_RM.GetString("MPHR");
			HeartRateDisplay.LabelPercent = m_RM.GetString("PercentMPHR");

			MetsDisplay.Label = m_RM.GetString("METS");
			MetsDisplay.LabelMax = m_RM.GetString("Target");
			MetsDisplay.LabelSubMax = "";
			MetsDisplay.LabelPercent = m_RM.GetString("Percent");

			DpDisplay.Label = m_RM.GetString("DP");
			VeMinDisplay.Label = m_RM.GetString("VeMin");
			BpDisplay.Label = m_RM.GetString("BloodPressure");
			BpDisplay.Value = "---/---";
		}//public TopBarControl

		protected override void Dispose( bool disposing )
		{
			if( disposing )
			{
				if(components != null)
				{
					components.Dispose();
					m_LabelFont.Dispose();
				}
			}
			base.Dispose( disposing );
		}//protected override void Dispose

		private void InitializeComponent()
		{
			this.PhaseName = new System.Windows.Forms.Label();
			this.StageName = new System.Windows.Forms.Label();
			this.PhaseTime = new System.Windows.Forms.Label();
			this.StageTime = new System.Windows.Forms.Label();
			this.VeMinDisplay = new LabeledDisplay();
			this.DpDisplay = new LabeledDisplay();
			this.HeartRateDisplay = new TargetProgressDisplay();
			this.BpDisplay = new LabeledDisplay();
			this.MetsDisplay = new TargetProgressDisplay();
			this.GradeDisplay = new LabeledDisplay();
			this.SpeedDisplay = new LabeledDisplay();
			this.SuspendLayout();
			// 
			// PhaseName
			// 
			this.PhaseName.BackColor = System.Drawing.Color.FromArgb(((System.Byte)(58)), ((System.Byte)(110)), ((System.Byte)(165)));
			this.PhaseName.Font = new System.Drawing.Font("Arial", 15.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((System.Byte)(0)));
			this.PhaseName.ForeColor = System.Drawing.Color.White;
			this.PhaseName.Location = new System.Drawing.Point(2, 4);
			this.PhaseName.Name = "PhaseName";
			this.PhaseName.Size = new System.Drawing.Size(140, 28);
			this.PhaseName.TabIndex = 0;
			this.PhaseName.Text = "Pre-Exercise";
			// 
			// StageName
			// 
			this.StageName.BackColor = System.Drawing.Color.FromArgb(((System.Byte)(58)), ((System.Byte)(110)), ((System.Byte)(165)));
			this.StageName.Font = new System.Drawing.Font("Arial", 15.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((System.Byte)(0)));
			this.StageName.ForeColor = System.Drawing.Color.White;
			this.StageName.Location = new System.Drawing.Point(2, 40);
			this.StageName.Name = "StageName";
			this.StageName.Size = new System.Drawing.Size(140, 28);
			this.StageName.TabIndex = 1;
			this.StageName.Text = "Supine";
			// 
			// PhaseTime
			// 
			this.PhaseTime.BackColor = System.Drawing.Color.FromArgb(((System.Byte)(58)), ((System.Byte)(110)), ((System.Byte)(165)));
			this.PhaseTime.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
			this.PhaseTime.Font = new System.Drawing.Font("Arial", 20.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((System.Byte)(0)));
			this.PhaseTime.ForeColor = System.Drawing.Color.White;
			this.PhaseTime.Location = new System.Drawing.Point(144, 4);
			this.PhaseTime.Name = "PhaseTime";
			this.PhaseTime.Size = new System.Drawing.Size(86, 32);
			this.PhaseTime.TabIndex = 2;
			this.PhaseTime.Text = "00:00";
			this.PhaseTime.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
			// 
			// StageTime
			// 
			this.StageTime.BackColor = System.Drawing.Color.FromArgb(((System.Byte)(58)), ((System.Byte)(110)), ((System.Byte)(165)));
			this.StageTime.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
			this.StageTime.Font = new System.Drawing.Font("Arial", 20.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((System.Byte)(0)));
			this.StageTime.ForeColor = System.Drawing.Color.White;
			this.StageTime.Location = new System.Drawing.Point(144, 38);
			this.StageTime.Name = "StageTime";
			this.StageTime.Size = new System.Drawing.Size(86, 32);
			this.StageTime.TabIndex = 3;
			this.StageTime.Text = "00:00";
			this.StageTime.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
			// 
			// VeMinDisplay
			// 
			this.VeMinDisplay.BackColor = System.Drawing.Color.FromArgb(((System.Byte)(58)), ((System.Byte)(110)), ((System.Byte)(165)));
			this.VeMinDisplay.Font = new System.Drawing.Font("Arial", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((System.Byte)(0)));
			this.VeMinDisplay.Location = new System.Drawing.Point(936, 4);
			this.VeMinDisplay.Name = "VeMinDisplay";
			this.VeMinDisplay.Size = new System.Drawing.Size(76, 64);
			this.VeMinDisplay.TabIndex = 10;
			// 
			// DpDisplay
			// 
			this.DpDisplay.BackColor = System.Drawing.Color.FromArgb(((System.Byte)(58)), ((System.Byte)(110)), ((System.Byte)(165)));
			this.DpDisplay.Font = new System.Drawing.Font("Arial", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((System.Byte)(0)));
			this.DpDisplay.Location = new System.Drawing.Point(858, 4);
			this.DpDisplay.Name = "DpDisplay";
			this.DpDisplay.Size = new System.Drawing.Size(76, 64);
			this.DpDisplay.TabIndex = 9;
			// 
			// HeartRateDisplay
			// 
			this.HeartRateDisplay.BackColor = System.Drawing.Color.FromArgb(((System.Byte)(58)), ((System.Byte)(110)), ((System.Byte)(165)));
			this.HeartRateDisplay.Font = new System.Drawing.Font("Arial", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((System.Byte)(0)));
			this.HeartRateDisplay.Location = new System.Drawing.Point(396, 4);
			this.HeartRateDisplay.Max = 0;
			this.HeartRateDisplay.Name = "HeartRateDisplay";
			this.HeartRateDisplay.Size = new System.Drawing.Size(168, 64);
			this.HeartRateDisplay.TabIndex = 6;
			// 
			// BpDisplay
			// 
			this.BpDisplay.BackColor = System.Drawing.Color.FromArgb(((System.Byte)(58)), ((System.Byte)(110)), ((System.Byte)(165)));
			this.BpDisplay.Font = new System.Drawing.Font("Arial", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((System.Byte)(0)));
			this.BpDisplay.Location = new System.Drawing.Point(736, 4);
			this.BpDisplay.Name = "BpDisplay";
			this.BpDisplay.Size = new System.Drawing.Size(120, 64);
			this.BpDisplay.TabIndex = 8;
			// 
			// MetsDisplay
			// 
			this.MetsDisplay.BackColor = System.Drawing.Color.FromArgb(((System.Byte)(58)), ((System.Byte)(110)), ((System.Byte)(165)));
			this.MetsDisplay.Font = new System.Drawing.Font("Arial", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((System.Byte)(0)));
			this.MetsDisplay.Location = new System.Drawing.Point(566, 4);
			this.MetsDisplay.Max = 0;
			this.MetsDisplay.Name = "MetsDisplay";
			this.MetsDisplay.Size = new System.Drawing.Size(168, 64);
			this.MetsDisplay.TabIndex = 7;
			// 
			// GradeDisplay
			// 
			this.GradeDisplay.BackColor = System.Drawing.Color.FromArgb(((System.Byte)(58)), ((System.Byte)(110)), ((System.Byte)(165)));
			this.GradeDisplay.Font = new System.Drawing.Font("Arial", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((System.Byte)(0)));
			this.GradeDisplay.Location = new System.Drawing.Point(318, 4);
			this.GradeDisplay.Name = "GradeDisplay";
			this.GradeDisplay.Size = new System.Drawing.Size(76, 64);
			this.GradeDisplay.TabIndex = 5;
			// 
			// SpeedDisplay
			// 
			this.SpeedDisplay.BackColor = System.Drawing.Color.FromArgb(((System.Byte)(58)), ((System.Byte)(110)), ((System.Byte)(165)));
			this.SpeedDisplay.Font = new System.Drawing.Font("Arial", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((System.Byte)(0)));
			this.SpeedDisplay.Location = new System.Drawing.Point(232, 4);
			this.SpeedDisplay.Name = "SpeedDisplay";
			this.SpeedDisplay.Size = new System.Drawing.Size(DEFAULT_SPEED_WIDTH, 64);
			this.SpeedDisplay.TabIndex = 4;
			// 
			// TopBarControl
			// 
			this.BackColor = System.Drawing.Color.FromArgb(((System.Byte)(58)), ((System.Byte)(110)), ((System.Byte)(165)));
			this.Controls.Add(this.VeMinDisplay);
			this.Controls.Add(this.DpDisplay);
			this.Controls.Add(this.HeartRateDisplay);
			this.Controls.Add(this.BpDisplay);
			this.Controls.Add(this.MetsDisplay);
			this.Controls.Add(this.GradeDisplay);
			this.Controls.Add(this.SpeedDisplay);
			this.Controls.Add(this.StageTime);
			this.Controls.Add(this.PhaseTime);
			this.Controls.Add(this.StageName);
			this.Controls.Add(this.PhaseName);
			this.Font = new System.Drawing.Font("Arial", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((System.Byte)(0)));
			this.ForeColor = System.Drawing.SystemColors.ActiveCaptionText;
			this.Name = "TopBarControl";
			this.Size = new System.Drawing.Size(1018, 72);
			this.ResumeLayout(false);

		}//private void InitializeComponent

		public void SetupDisplay(bool UsingMetric, TestType Type, string DoseUnits)
		{
			m_UsingMetric = UsingMetric;
			m_TestType = Type;
			m_DoseUnits = DoseUnits;
			// A TestType with no case here leaves the labels and widths as they were.
			switch(m_TestType)
			{
				case TestType.Treadmill:
					SetupForTreadmill();
					break;
				case TestType.Ergometer:
					SetupForErgometer();
					break;
				case TestType.Pharmacological:
					SetupForPharmacological();
					break;
			}
		}//public void SetupDisplay

		private void SetupForTreadmill()
		{
			if(m_UsingMetric)
				SpeedDisplay.Label = m_RM.GetString("SpeedKph");
			else
				SpeedDisplay.Label = m_RM.GetString("SpeedMph");

			SpeedDisplay.Width = m_Scaling.ScaleX(DEFAULT_SPEED_WIDTH);
			SpeedDisplay.RePositionControls();

			GradeDisplay.Visible = true;
			GradeDisplay.Label = m_RM.GetString("GradePercent");
			MetsDisplay.Enabled = true;
		}//private void SetupForTreadmill

		private void SetupForErgometer()
		{
			SpeedDisplay.Label = m_RM.GetString("Watts");
			SpeedDisplay.Width = m_Scaling.ScaleX(DEFAULT_SPEED_WIDTH);
			SpeedDisplay.RePositionControls();

			GradeDisplay.Visible = true;
			GradeDisplay.Label = m_RM.GetString("RPM");
			MetsDisplay.Enabled = true;
		}//private void  SetupForErgometer

		private void SetupForPharmacological()
		{
			// Stretches SpeedDisplay from its own left edge to GradeDisplay's right edge. With the
			// design positions 232 and 318 and a width of 76, that gives 318 - 232 + 76 = 162
			// before scaling. It must run before GradeDisplay is hidden.
			SpeedDisplay.Width = GradeDisplay.Left - SpeedDisplay.Left + GradeDisplay.Width;	
			GradeDisplay.Visible = false;
			
			String DoseString = m_RM.GetString("Dose");
			SpeedDisplay.Label = String.Format("{0} ({1})", DoseString, m_DoseUnits);
			SpeedDisplay.RePositionControls();
			
			MetsDisplay.Enabled = false;
		}//private void SetupPharmacological

		public int ElapsedPhaseTime
		{
			set
			{
				// Turns seconds into mm:ss. For example, 125 gives 2 and 5, shown as "02:05". From
				// 100 minutes on the minutes take three digits, so 6000 shows as "100:00".
				int Min = value/60;
				int Sec = value % 60;
				PhaseTime.Text = String.Format("{0:#00}:{1:#00}", Min, Sec);
			}
		}//public int ElapsedPhaseTime

		public string Phase
		{
			set
			{
				PhaseName.Text = value;
			}
		}//public string Phase
	
		public int ElapsedStageTime
		{
			set
			{
				int Min = value/60;
				int Sec = value % 60;
				StageTime.Text = String.Format("{0:#00}:{1:#00}", Min, Sec);
			}
		}//public int ElapsedStageTime

		public string Stage
		{
			set
			{
				StageName.Text = value;
			}
		}//public string Stage

		public void EnableStageDisplay(bool EnableDisplay)
		{
			if(EnableDisplay)
				StageTime.Enabled = true;
			else
			{
				// Disabling also clears the stage name, but the stage time keeps its last text.
				StageTime.Enabled = false;
				StageName.Text = "";
			}
		}//public void EnableStageDisplay

		public double Speed
		{
			set
			{
				SpeedDisplay.DblValue = value;
			}
		}//public double Speed

		public double Grade
		{
			set
			{
				GradeDisplay.DblValue = value;
			}
		}//public double Grade

		/// <summary>
		/// Watts and Dose both write to SpeedDisplay, and RPM writes to GradeDisplay. What the
		/// number means depends on the labels set by SetupDisplay.
		/// </summary>
		public int Watts
		{
			set
			{
				SpeedDisplay.IntValue = value;
			}
		}//public int Watts

		public int RPM
		{
			set
			{
				GradeDisplay.IntValue = value;
			}
		}//public int RPM

		public int Dose
		{
			set
			{
				SpeedDisplay.IntValue = value;
			}
		}//public int Dose

		public int HeartRate
		{
			set
			{
				HeartRateDisplay.Value = value;
			}
		}//public int HeartRate

		public int TargetHeartRate
		{
			set
			{
				HeartRateDisplay.Max = value;
			}
		}//public int TargetHeartRate

		public int TargetHrPercent
		{
			set
			{
				// SubMax is set only when a target is already known, so TargetHeartRate must be
				// set first. The product is cast to decimal before dividing, so the fraction is
				// kept: a Max of 170 with 85 gives 144.5.
				HeartRateDisplay.LabelSubMax = value.ToString() + m_RM.GetString("PercentMPHR");
				if(HeartRateDisplay.Max > 0)
					HeartRateDisplay.SubMax = (decimal)(HeartRateDisplay.Max * value)/100;
			}
		}//public int TargetHrPercent

		public int METS
		{
			set
			{
				MetsDisplay.Value = value;
			}
		}//public int METS

		public int TargetMETS
		{
			set
			{
				MetsDisplay.Max = value;
			}
		}//public int TargetMETS

		public void SetBloodPressure(int Systolic, int Diastolic)
		{
			// A systolic value of zero or less counts as no reading and shows dashes. Only a valid
			// reading clears the expired flag; dashes leave the expired state as it is.
			if(Systolic > 0)
			{
				BpDisplay.Value = String.Format("{0}/{1}", Systolic, Diastolic);
				BloodPressureExpired = false;
			}//if(Systolic > 0)
			else
			{
				BpDisplay.Value = "---/---";
			}//else
			BpDisplay.Refresh();
		}//public void SetBloodPressure

		public bool BloodPressureExpired
		{
			set
			{
				// The blood pressure and double product displays share one expiry flag, so they
				// always show the same expired state.
				BpDisplay.ValueExpired = value;
				DpDisplay.ValueExpired = value;
			}
		}//public bool BloodPressureExpired

		public int DoubleProduct
		{
			set
			{
				DpDisplay.IntValue = value;
				DpDisplay.Refresh();
			}
		}//public int DoubleProduct

		public int VePerMin
		{
			set
			{
				VeMinDisplay.IntValue = value;
			}
		}//public int VePerMin
	}//internal class TopBarControl
}//namespace DORDEREX.Stress
