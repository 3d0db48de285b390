using System;
using System.Drawing;
using System.ComponentModel;
using System.Windows.Forms;

namespace DORDEREX.Stress
{
	/// <summary>
	/// Edits one ergometer stage: its work level in watts and its duration. The stage is written
	/// only when every field is valid and OK is pressed.
	/// </summary>
	internal class BicycleStageDlg : System.Windows.Forms.Form
	{
		private const int MAX_WATTS = 999;

		private ErgometerStage m_Stage;
		private System.Windows.Forms.Label label1;
		private System.Windows.Forms.Label label2;
		private System.Windows.Forms.Label label3;
		private System.Windows.Forms.TextBox Stage;
		private MaskedEditControl Watts;
		private MaskedEditControl Duration;
		private System.Windows.Forms.Button OK;
		private System.Windows.Forms.Button Cancel;

		public BicycleStageDlg(ErgometerStage es, string sStage)
		{
			InitializeComponent();
			m_Stage = es;
			Stage.Text = sStage;
			Watts.Text = m_Stage.Watts.ToString();
			Duration.SetTextStageTimeMMSS(m_Stage.Duration);
		}

		private void InitializeComponent()
		{
			this.label1 = new System.Windows.Forms.Label();
			this.label2 = new System.Windows.Forms.Label();
			this.label3 = new System.Windows.Forms.Label();
			this.Stage = new System.Windows.Forms.TextBox();
			this.Watts = new MaskedEditControl();
			this.Duration = new MaskedEditControl();
			this.OK = new System.Windows.Forms.Button();
			this.Cancel = new System.Windows.Forms.Button();
			this.SuspendLayout();
			// label1
			this.label1.Location = new System.Drawing.Point(44, 16);
			this.label1.Name = "label1";
			this.label1.Size = new System.Drawing.Size(60, 16);
			this.label1.Text = "Stage";
			// Stage
			this.Stage.Location = new System.Drawing.Point(108, 16);
			this.Stage.Name = "Stage";
			this.Stage.ReadOnly = true;
			this.Stage.Size = new System.Drawing.Size(44, 20);
			this.Stage.TabStop = false;
			// label2
			this.label2.Location = new System.Drawing.Point(44, 48);
			this.label2.Name = "label2";
			this.label2.Size = new System.Drawing.Size(60, 16);
			this.label2.Text = "Watts";
			// Watts
			this.Watts.AllowEmpty = false;
			this.Watts.DigitOnly = true;
			this.Watts.Location = new System.Drawing.Point(108, 48);
			this.Watts.Name = "Watts";
			this.Watts.RangeIntMax = MAX_WATTS;
			this.Watts.RangeIntMin = 0;
			this.Watts.Size = new System.Drawing.Size(44, 20);
			this.Watts.TabIndex = 1;
			// label3
			this.label3.Location = new System.Drawing.Point(44, 84);
			this.label3.Name = "label3";
			this.label3.Size = new System.Drawing.Size(60, 16);
			this.label3.Text = "Duration";
			// Duration
			this.Duration.AllowEmpty = false;
			this.Duration.TimeSpanOnly = true;
			this.Duration.Location = new System.Drawing.Point(108, 84);
			this.Duration.Name = "Duration";
			this.Duration.RangeTimeSpanMax = System.TimeSpan.Parse("01:39:59");
			this.Duration.RangeTimeSpanMin = System.TimeSpan.Parse("00:00:00");
			this.Duration.Size = new System.Drawing.Size(44, 20);
			this.Duration.TabIndex = 2;
			// OK
			this.OK.Location = new System.Drawing.Point(28, 124);
			this.OK.Name = "OK";
			this.OK.Size = new System.Drawing.Size(72, 24);
			this.OK.TabIndex = 3;
			this.OK.Text = "OK";
			this.OK.Click += new System.EventHandler(this.OK_Click);
			// Cancel
			this.Cancel.DialogResult = System.Windows.Forms.DialogResult.Cancel;
			this.Cancel.Location = new System.Drawing.Point(116, 124);
			this.Cancel.Name = "Cancel";
			this.Cancel.Size = new System.Drawing.Size(72, 24);
			this.Cancel.TabIndex = 4;
			this.Cancel.Text = "Cancel";
			// BicycleStageDlg
			this.AcceptButton = this.OK;
			this.CancelButton = this.Cancel;
			this.ClientSize = new System.Drawing.Size(216, 160);
			this.Controls.Add(this.label1);
			this.Controls.Add(this.Stage);
			this.Controls.Add(this.label2);
			this.Controls.Add(this.Watts);
			this.Controls.Add(this.label3);
			this.Controls.Add(this.Duration);
			this.Controls.Add(this.OK);
			this.Controls.Add(this.Cancel);
			this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
			this.MaximizeBox = false;
			this.MinimizeBox = false;
			this.Name = "BicycleStageDlg";
			this.ShowInTaskbar = false;
			this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
			this.Text = "Ergometer Stage";
			this.ResumeLayout(false);
		}

		/// <summary>
		/// A failed check focuses the bad field and leaves the stage untouched.
		/// </summary>
		private void OK_Click(object sender, System.EventArgs e)
		{
			if (Watts.IsBlank()) return;
			int watts;
			if (!int.TryParse(Watts.Text, out watts) || watts < 0 || watts > MAX_WATTS)
			{
				GenFunc.ShowErrorMessage("BicycleWorkLevelErr");
				Watts.SelectAll();
				Watts.Focus();
				return;
			}
			if (Duration.IsBlank()) return;
			TimeSpan duration = Duration.ToTimeSpan();
			if (duration < new TimeSpan(0) || duration > new TimeSpan(0, 99, 59))
			{
				GenFunc.ShowErrorMessage("TreadmillDurationErr");
				Duration.SelectAll();
				Duration.Focus();
				return;
			}

			m_Stage.Watts = (short)watts;
			m_Stage.Duration = duration;

			this.DialogResult = DialogResult.OK;
			this.Close();
		}
	}
}
