using System;
using System.Drawing;
using System.Windows.Forms;

namespace DORDEREX.Stress
{
	/// <summary>
	/// Edits one step of a gradual treadmill stop: how far speed and grade are cut (percent of
	/// the values at the stop) and how long the step lasts. The step is written only on a valid
	/// OK.
	/// </summary>
	internal class SlowDownSettingsForm : System.Windows.Forms.Form
	{
		private GradualStopStep m_Step;
		private System.Windows.Forms.Label label1;
		private System.Windows.Forms.Label label2;
		private System.Windows.Forms.Label label3;
		private MaskedEditControl SpeedReduction;
		private MaskedEditControl GradeReduction;
		private MaskedEditControl Duration;
		private System.Windows.Forms.Button OK;
		private System.Windows.Forms.Button Cancel;

		public SlowDownSettingsForm(GradualStopStep step)
		{
			InitializeComponent();
			m_Step = step;
			SpeedReduction.Text = m_Step.SpeedReductionPct.ToString();
			GradeReduction.Text = m_Step.GradeReductionPct.ToString();
			Duration.SetTextStageTimeMMSS(m_Step.Duration);
		}

		private void InitializeComponent()
		{
			this.label1 = new System.Windows.Forms.Label();
			this.label2 = new System.Windows.Forms.Label();
			this.label3 = new System.Windows.Forms.Label();
			this.SpeedReduction = new MaskedEditControl();
			this.GradeReduction = new MaskedEditControl();
			this.Duration = new MaskedEditControl();
			this.OK = new System.Windows.Forms.Button();
			this.Cancel = new System.Windows.Forms.Button();
			this.SuspendLayout();
			// label1
			this.label1.Location = new System.Drawing.Point(16, 16);
			this.label1.Name = "label1";
			this.label1.Size = new System.Drawing.Size(140, 16);
			this.label1.Text = "Speed reduction (%)";
			// SpeedReduction
			this.SpeedReduction.AllowEmpty = false;
			this.SpeedReduction.DecimalOnly = true;
			this.SpeedReduction.Location = new System.Drawing.Point(160, 16);
			this.SpeedReduction.Name = "SpeedReduction";
			this.SpeedReduction.RangeFloatMax = 100;
			this.SpeedReduction.RangeFloatMin = 0;
			this.SpeedReduction.Size = new System.Drawing.Size(44, 20);
			this.SpeedReduction.TabIndex = 1;
			// label2
			this.label2.Location = new System.Drawing.Point(16, 48);
			this.label2.Name = "label2";
			this.label2.Size = new System.Drawing.Size(140, 16);
			this.label2.Text = "Grade reduction (%)";
			// GradeReduction
			this.GradeReduction.AllowEmpty = false;
			this.GradeReduction.DecimalOnly = true;
			this.GradeReduction.Location = new System.Drawing.Point(160, 48);
			this.GradeReduction.Name = "GradeReduction";
			this.GradeReduction.RangeFloatMax = 100;
			this.GradeReduction.RangeFloatMin = 0;
			this.GradeReduction.Size = new System.Drawing.Size(44, 20);
			this.GradeReduction.TabIndex = 2;
			// label3
			this.label3.Location = new System.Drawing.Point(16, 80);
			this.label3.Name = "label3";
			this.label3.Size = new System.Drawing.Size(140, 16);
			this.label3.Text = "Duration";
			// Duration
			this.Duration.AllowEmpty = false;
			this.Duration.TimeSpanOnly = true;
			this.Duration.Location = new System.Drawing.Point(160, 80);
			this.Duration.Name = "Duration";
			this.Duration.RangeTimeSpanMax = System.TimeSpan.Parse("01:39:59");
			this.Duration.RangeTimeSpanMin = System.TimeSpan.Parse("00:00:00");
			this.Duration.Size = new System.Drawing.Size(44, 20);
			this.Duration.TabIndex = 3;
			// OK
			this.OK.Location = new System.Drawing.Point(40, 116);
			this.OK.Name = "OK";
			this.OK.Size = new System.Drawing.Size(72, 24);
			this.OK.TabIndex = 4;
			this.OK.Text = "OK";
			this.OK.Click += new System.EventHandler(this.OK_Click);
			// Cancel
			this.Cancel.DialogResult = System.Windows.Forms.DialogResult.Cancel;
			this.Cancel.Location = new System.Drawing.Point(128, 116);
			this.Cancel.Name = "Cancel";
			this.Cancel.Size = new System.Drawing.Size(72, 24);
			this.Cancel.TabIndex = 5;
			this.Cancel.Text = "Cancel";
			// SlowDownSettingsForm
			this.AcceptButton = this.OK;
			this.CancelButton = this.Cancel;
			this.ClientSize = new System.Drawing.Size(224, 152);
			this.Controls.Add(this.label1);
			this.Controls.Add(this.SpeedReduction);
			this.Controls.Add(this.label2);
			this.Controls.Add(this.GradeReduction);
			this.Controls.Add(this.label3);
			this.Controls.Add(this.Duration);
			this.Controls.Add(this.OK);
			this.Controls.Add(this.Cancel);
			this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
			this.MaximizeBox = false;
			this.MinimizeBox = false;
			this.Name = "SlowDownSettingsForm";
			this.ShowInTaskbar = false;
			this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
			this.Text = "Gradual Stop Step";
			this.ResumeLayout(false);
		}

		private bool ReadPercent(MaskedEditControl ctrl, out double value)
		{
			value = 0.0;
			if (ctrl.IsBlank()) return false;
			if (!double.TryParse(ctrl.Text, out value) || value < 0.0 || value > 100.0)
			{
				GenFunc.ShowErrorMessage("InvalidPercentageErr");
				ctrl.SelectAll();
				ctrl.Focus();
				return false;
			}
			return true;
		}

		private void OK_Click(object sender, System.EventArgs e)
		{
			double speedPct, gradePct;
			if (!ReadPercent(SpeedReduction, out speedPct)) return;
			if (!ReadPercent(GradeReduction, out gradePct)) return;
			if (Duration.IsBlank()) return;
			TimeSpan duration = Duration.ToTimeSpan();
			if (duration < new TimeSpan(0) || duration > new TimeSpan(0, 99, 59))
			{
				GenFunc.ShowErrorMessage("TreadmillDurationErr");
				Duration.SelectAll();
				Duration.Focus();
				return;
			}

			m_Step.SpeedReductionPct = speedPct;
			m_Step.GradeReductionPct = gradePct;
			m_Step.Duration = duration;

			this.DialogResult = DialogResult.OK;
			this.Close();
		}
	}
}
