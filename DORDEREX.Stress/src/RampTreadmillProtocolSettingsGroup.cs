using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

namespace DORDEREX.Stress
{
	/// <summary>
	/// Editor of a ramp treadmill protocol (RampSettings): the warm-up (duration, speed, grade)
	/// and the ramp (duration, and its speed when the speed is fixed). Speeds are stored in mph
	/// and shown in kph when the metric units are used.
	/// </summary>
	internal class RampTreadmillProtocolSettingsGroup : ProtocolSettingsGroup
	{
		private System.Windows.Forms.GroupBox groupBox1;
		private System.Windows.Forms.Label WarmUpDurationLabel;
		private System.Windows.Forms.Label WarmUpSpeedLabel;
		private System.Windows.Forms.Label WarmUpGradeLabel;
		private System.Windows.Forms.Label DurationLabel;
		private System.Windows.Forms.Label SpeedLabel;
		private MaskedEditControl WarmUpDuration;
		private MaskedEditControl WarmUpSpeed;
		private MaskedEditControl WarmUpGrade;
		private MaskedEditControl Duration;
		private MaskedEditControl Speed;
		private System.Windows.Forms.CheckBox UseFixedSpeed;
		private bool m_bLoading = false;

		public RampTreadmillProtocolSettingsGroup(bool bUsingMetric)
		{
			InitializeComponent();
			UsingMetric = bUsingMetric;
			string strUnit = bUsingMetric ? "(kph)" : "(mph)";
			WarmUpSpeedLabel.Text = "Warm-up speed " + strUnit;
			SpeedLabel.Text = "Speed " + strUnit;
			// ProtocolSettings is not set yet, so this only returns false; the owner calls
			// UpdateData(false) again once it is.
			UpdateData(false);
		}

		private RampSettings Ramp
		{
			get
			{
				return ProtocolSettings as RampSettings;
			}
		}

		private double ToDisplaySpeed(double mph)
		{
			return UsingMetric ? GenFunc.MphToKph(mph) : mph;
		}

		private double FromDisplaySpeed(double speed)
		{
			return UsingMetric ? GenFunc.KphToMph(speed) : speed;
		}

		private double MaxDisplaySpeed
		{
			get
			{
				return UsingMetric ? 20.0 : 12.0;
			}
		}

		public override bool UpdateData(bool bSaveAndValidate)
		{
			RampSettings rs = Ramp;
			if (rs == null)
				return false;			// Error condition

			if (bSaveAndValidate)
			{
				double warmUpSpeed, warmUpGrade, speed = 0.0;
				if (!ReadSpeed(WarmUpSpeed, out warmUpSpeed)) return false;
				if (WarmUpGrade.IsBlank() || !WarmUpGrade.IsValidDecimalGrade()) return false;
				warmUpGrade = double.Parse(WarmUpGrade.Text);
				if (warmUpGrade < 0.0 || warmUpGrade > 25.0)
				{
					GenFunc.ShowErrorMessage("TreadmillGradeErr");
					WarmUpGrade.Focus();
					return false;
				}
				TimeSpan warmUpDuration, duration;
				if (!ReadDuration(WarmUpDuration, out warmUpDuration)) return false;
				if (!ReadDuration(Duration, out duration)) return false;
				if (UseFixedSpeed.Checked && !ReadSpeed(Speed, out speed)) return false;

				rs.WarmUpDuration = warmUpDuration;
				rs.WarmUpSpeedInMph = FromDisplaySpeed(warmUpSpeed);
				rs.WarmUpGrade = warmUpGrade;
				rs.Duration = duration;
				rs.UseFixedSpeed = UseFixedSpeed.Checked;
				if (UseFixedSpeed.Checked)
					rs.SpeedInMph = FromDisplaySpeed(speed);
			}
			else
			{
				m_bLoading = true;
				WarmUpDuration.SetTextStageTimeMMSS(rs.WarmUpDuration);
				WarmUpSpeed.Text = ToDisplaySpeed(rs.WarmUpSpeedInMph).ToString("#0.0");
				WarmUpGrade.Text = rs.WarmUpGrade.ToString("#0.0");
				Duration.SetTextStageTimeMMSS(rs.Duration);
				Speed.Text = ToDisplaySpeed(rs.SpeedInMph).ToString("#0.0");
				UseFixedSpeed.Checked = rs.UseFixedSpeed;
				Speed.Enabled = rs.UseFixedSpeed;
				bool bEditable = !rs.IsDefault;
				foreach (Control c in groupBox1.Controls)
					c.Enabled = bEditable && (c != Speed || rs.UseFixedSpeed);
				m_bLoading = false;
			}
			return true;
		}

		private bool ReadSpeed(MaskedEditControl ctrl, out double speed)
		{
			speed = 0.0;
			if (ctrl.IsBlank()) return false;
			if (!double.TryParse(ctrl.Text, out speed) || speed < 0.0 || speed > MaxDisplaySpeed)
			{
				GenFunc.ShowErrorMessage(UsingMetric ? "TreadmillSpeedKphErr" : "TreadmillSpeedMphErr");
				ctrl.SelectAll();
				ctrl.Focus();
				return false;
			}
			return true;
		}

		private bool ReadDuration(MaskedEditControl ctrl, out TimeSpan duration)
		{
			duration = new TimeSpan(0);
			if (ctrl.IsBlank()) return false;
			duration = ctrl.ToTimeSpan();
			if (duration < new TimeSpan(0) || duration > new TimeSpan(0, 99, 59))
			{
				GenFunc.ShowErrorMessage("TreadmillDurationErr");
				ctrl.SelectAll();
				ctrl.Focus();
				return false;
			}
			return true;
		}

		private void Field_Changed(object sender, System.EventArgs e)
		{
			if (!m_bLoading)
				SettingsChanged = true;
		}

		private void UseFixedSpeed_CheckedChanged(object sender, System.EventArgs e)
		{
			Speed.Enabled = UseFixedSpeed.Checked;
			if (!m_bLoading)
				SettingsChanged = true;
		}

		private MaskedEditControl NewField(string name, int y, bool bTime)
		{
			MaskedEditControl ctrl = new MaskedEditControl();
			ctrl.AllowEmpty = false;
			ctrl.DecimalOnly = !bTime;
			ctrl.TimeSpanOnly = bTime;
			if (bTime)
			{
				ctrl.RangeTimeSpanMax = System.TimeSpan.Parse("01:39:59");
				ctrl.RangeTimeSpanMin = System.TimeSpan.Parse("00:00:00");
			}
			ctrl.Location = new System.Drawing.Point(168, y);
			ctrl.Name = name;
			ctrl.Size = new System.Drawing.Size(56, 20);
			ctrl.TextChanged += new System.EventHandler(this.Field_Changed);
			return ctrl;
		}

		private System.Windows.Forms.Label NewLabel(string name, string text, int y)
		{
			System.Windows.Forms.Label label = new System.Windows.Forms.Label();
			label.Location = new System.Drawing.Point(16, y);
			label.Name = name;
			label.Size = new System.Drawing.Size(148, 16);
			label.Text = text;
			return label;
		}

		private void InitializeComponent()
		{
			this.groupBox1 = new System.Windows.Forms.GroupBox();
			this.WarmUpDurationLabel = NewLabel("WarmUpDurationLabel", "Warm-up duration", 24);
			this.WarmUpDuration = NewField("WarmUpDuration", 24, true);
			this.WarmUpSpeedLabel = NewLabel("WarmUpSpeedLabel", "Warm-up speed", 52);
			this.WarmUpSpeed = NewField("WarmUpSpeed", 52, false);
			this.WarmUpGradeLabel = NewLabel("WarmUpGradeLabel", "Warm-up grade (%)", 80);
			this.WarmUpGrade = NewField("WarmUpGrade", 80, false);
			this.DurationLabel = NewLabel("DurationLabel", "Ramp duration", 108);
			this.Duration = NewField("Duration", 108, true);
			this.UseFixedSpeed = new System.Windows.Forms.CheckBox();
			this.SpeedLabel = NewLabel("SpeedLabel", "Speed", 164);
			this.Speed = NewField("Speed", 164, false);
			this.groupBox1.SuspendLayout();
			this.SuspendLayout();
			// UseFixedSpeed
			this.UseFixedSpeed.Location = new System.Drawing.Point(16, 136);
			this.UseFixedSpeed.Name = "UseFixedSpeed";
			this.UseFixedSpeed.Size = new System.Drawing.Size(208, 20);
			this.UseFixedSpeed.Text = "Fixed speed";
			this.UseFixedSpeed.CheckedChanged += new System.EventHandler(this.UseFixedSpeed_CheckedChanged);
			// groupBox1
			this.groupBox1.Controls.Add(this.WarmUpDurationLabel);
			this.groupBox1.Controls.Add(this.WarmUpDuration);
			this.groupBox1.Controls.Add(this.WarmUpSpeedLabel);
			this.groupBox1.Controls.Add(this.WarmUpSpeed);
			this.groupBox1.Controls.Add(this.WarmUpGradeLabel);
			this.groupBox1.Controls.Add(this.WarmUpGrade);
			this.groupBox1.Controls.Add(this.DurationLabel);
			this.groupBox1.Controls.Add(this.Duration);
			this.groupBox1.Controls.Add(this.UseFixedSpeed);
			this.groupBox1.Controls.Add(this.SpeedLabel);
			this.groupBox1.Controls.Add(this.Speed);
			this.groupBox1.Dock = System.Windows.Forms.DockStyle.Fill;
			this.groupBox1.Name = "groupBox1";
			this.groupBox1.Text = "Ramp";
			// RampTreadmillProtocolSettingsGroup
			this.Controls.Add(this.groupBox1);
			this.Name = "RampTreadmillProtocolSettingsGroup";
			this.Size = new System.Drawing.Size(320, 200);
			this.groupBox1.ResumeLayout(false);
			this.ResumeLayout(false);
		}
	}
}
