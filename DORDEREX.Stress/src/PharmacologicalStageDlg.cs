/*
 * Modal dialog that edits the dose and duration of a pharmacological stage object supplied by the
 * caller. The constructor fills the fields from that object. OK validates both fields and writes
 * them back into that same object, then closes with an OK result.
 */
using System;
using System.Drawing;
using System.ComponentModel;
using System.Windows.Forms;

namespace DORDEREX.Stress
{
	internal class PharmacologicalStageDlg : System.Windows.Forms.Form
	{
		PharmacologicalStage	m_Stage;
		private System.Windows.Forms.Button Cancel;
		private System.Windows.Forms.Button OK;
		private System.Windows.Forms.Label label1;
		private System.Windows.Forms.Label label7;
		private System.Windows.Forms.Label label6;
		private System.Windows.Forms.Label label2;
		private System.Windows.Forms.TextBox PharmStageName;
		private MaskedEditControl PharmDuration;
		private MaskedEditControl PharmDose;
		private System.Windows.Forms.Label PharmDoseUnitLabel;
		private System.Windows.Forms.Button btnHelp;
		private System.ComponentModel.Container components = null;

		public PharmacologicalStageDlg(PharmacologicalStage ps, string sStage, string doseUnit)
		{
			InitializeComponent();
			m_Stage = ps;
			
			PharmDoseUnitLabel.Text = string.Format("({0})", doseUnit);
			PharmStageName.Text = sStage;
			// Replaces the designer's dose maximum of 0.
			PharmDose.RangeFloatMax = double.MaxValue;
			PharmDose.Text = ps.Dose.ToString();
			PharmDuration.Text = GenFunc.ToStringStageTimeMMSS(ps.Duration);
		}
	
		/// <summary>
		/// Clean up any resources being used.
		/// </summary>
		protected override void Dispose( bool disposing )
		{
			if( disposing )
			{
				if(components != null)
				{
					components.Dispose();
				}
			}
			base.Dispose( disposing );
		}

		#region Windows Form Designer generated code
		/// <summary>
		/// Required method for Designer support - do not modify
		/// the contents of this method with the code editor.
		/// </summary>
		private void InitializeComponent()
		{
			this.btnHelp = new System.Windows.Forms.Button();
			this.Cancel = new System.Windows.Forms.Button();
			this.OK = new System.Windows.Forms.Button();
			this.PharmStageName = new System.Windows.Forms.TextBox();
			this.label1 = new System.Windows.Forms.Label();
			this.label7 = new System.Windows.Forms.Label();
			this.label6 = new System.Windows.Forms.Label();
			this.label2 = new System.Windows.Forms.Label();
			this.PharmDoseUnitLabel = new System.Windows.Forms.Label();
			this.PharmDose = new DORDEREX.Stress.MaskedEditControl();
			this.PharmDuration = new DORDEREX.Stress.MaskedEditControl();
			this.SuspendLayout();
			// 
			// btnHelp
			// 
			this.btnHelp.Location = new System.Drawing.Point(180, 128);
			this.btnHelp.Name = "btnHelp";
			this.btnHelp.Size = new System.Drawing.Size(75, 23);
			this.btnHelp.TabIndex = 10;
			this.btnHelp.Text = "Help";
			this.btnHelp.Click += new System.EventHandler(this.btnHelp_Click);
			// 
			// Cancel
			// 
			this.Cancel.DialogResult = System.Windows.Forms.DialogResult.Cancel;
			this.Cancel.Location = new System.Drawing.Point(96, 128);
			this.Cancel.Name = "Cancel";
			this.Cancel.Size = new System.Drawing.Size(75, 23);
			this.Cancel.TabIndex = 9;
			this.Cancel.Text = "Cancel";
			// 
			// OK
			// 
			this.OK.Location = new System.Drawing.Point(12, 128);
			this.OK.Name = "OK";
			this.OK.Size = new System.Drawing.Size(75, 23);
			this.OK.TabIndex = 8;
			this.OK.Text = "OK";
			this.OK.Click += new System.EventHandler(this.OK_Click);
			// 
			// PharmStageName
			// 
			this.PharmStageName.Location = new System.Drawing.Point(104, 16);
			this.PharmStageName.Name = "PharmStageName";
			this.PharmStageName.ReadOnly = true;
			this.PharmStageName.Size = new System.Drawing.Size(44, 20);
			this.PharmStageName.TabIndex = 1;
			this.PharmStageName.TabStop = false;
			this.PharmStageName.Text = "1";
			// 
			// label1
			// 
			this.label1.Location = new System.Drawing.Point(40, 16);
			this.label1.Name = "label1";
			this.label1.Size = new System.Drawing.Size(60, 16);
			this.label1.TabIndex = 0;
			this.label1.Text = "Stage";
			// 
			// label7
			// 
			this.label7.Location = new System.Drawing.Point(160, 86);
			this.label7.Name = "label7";
			this.label7.Size = new System.Drawing.Size(60, 16);
			this.label7.TabIndex = 7;
			this.label7.Text = "(mm:ss)";
			// 
			// label6
			// 
			this.label6.Location = new System.Drawing.Point(40, 86);
			this.label6.Name = "label6";
			this.label6.Size = new System.Drawing.Size(56, 16);
			this.label6.TabIndex = 5;
			this.label6.Text = "Duration";
			// 
			// label2
			// 
			this.label2.Location = new System.Drawing.Point(40, 56);
			this.label2.Name = "label2";
			this.label2.Size = new System.Drawing.Size(56, 16);
			this.label2.TabIndex = 2;
			this.label2.Text = "Dose";
			// 
			// PharmDoseUnitLabel
			// 
			this.PharmDoseUnitLabel.Location = new System.Drawing.Point(160, 52);
			this.PharmDoseUnitLabel.Name = "PharmDoseUnitLabel";
			this.PharmDoseUnitLabel.Size = new System.Drawing.Size(84, 16);
			this.PharmDoseUnitLabel.TabIndex = 4;
			this.PharmDoseUnitLabel.Text = "(mcg/kg/min)";
			// 
			// PharmDose
			// 
			this.PharmDose.AllowEmpty = false;
			this.PharmDose.DecimalOnly = true;
			this.PharmDose.DigitOnly = false;
			this.PharmDose.Location = new System.Drawing.Point(104, 52);
			this.PharmDose.Name = "PharmDose";
			this.PharmDose.RangeFloatMax = 0;
			this.PharmDose.RangeFloatMin = 0;
			this.PharmDose.RangeIntMax = 0;
			this.PharmDose.RangeIntMin = 0;
			this.PharmDose.RangeTimeSpanMax = System.TimeSpan.Parse("00:00:00");
			this.PharmDose.RangeTimeSpanMin = System.TimeSpan.Parse("00:00:00");
			this.PharmDose.Size = new System.Drawing.Size(44, 20);
			this.PharmDose.TabIndex = 3;
			this.PharmDose.Text = "20";
			this.PharmDose.TimeSpanOnly = false;
			// 
			// PharmDuration
			// 
			this.PharmDuration.AllowEmpty = false;
			this.PharmDuration.DecimalOnly = false;
			this.PharmDuration.DigitOnly = false;
			this.PharmDuration.Location = new System.Drawing.Point(104, 86);
			this.PharmDuration.Name = "PharmDuration";
			this.PharmDuration.RangeFloatMax = 0;
			this.PharmDuration.RangeFloatMin = 0;
			this.PharmDuration.RangeIntMax = 0;
			this.PharmDuration.RangeIntMin = 0;
			this.PharmDuration.RangeTimeSpanMax = System.TimeSpan.Parse("01:39:59");
			this.PharmDuration.RangeTimeSpanMin = System.TimeSpan.Parse("00:00:00");
			this.PharmDuration.Size = new System.Drawing.Size(44, 20);
			this.PharmDuration.TabIndex = 6;
			this.PharmDuration.Text = "03:00";
			this.PharmDuration.TimeSpanOnly = true;
			// 
			// PharmacologicalStageDlg
			// 
			this.AcceptButton = this.OK;
			this.AutoScaleBaseSize = new System.Drawing.Size(5, 13);
			this.CancelButton = this.Cancel;
			this.CausesValidation = false;
			this.ClientSize = new System.Drawing.Size(260, 169);
			this.ControlBox = false;
			this.Controls.Add(this.PharmDoseUnitLabel);
			this.Controls.Add(this.label2);
			this.Controls.Add(this.PharmDose);
			this.Controls.Add(this.PharmDuration);
			this.Controls.Add(this.PharmStageName);
			this.Controls.Add(this.label7);
			this.Controls.Add(this.label6);
			this.Controls.Add(this.label1);
			this.Controls.Add(this.btnHelp);
			this.Controls.Add(this.Cancel);
			this.Controls.Add(this.OK);
			this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
			this.MaximizeBox = false;
			this.MinimizeBox = false;
			this.Name = "PharmacologicalStageDlg";
			this.ShowInTaskbar = false;
			this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
			this.Text = "Pharmacological Stage";
			this.ResumeLayout(false);
			this.PerformLayout();

		}
		#endregion

		private void OK_Click(object sender, System.EventArgs e)
		{
			double dose;
			// A blank or non-numeric dose shows an error, puts focus on the dose field and keeps
			// the dialog open without changing the stage.
			if (PharmDose.Text.Length == 0 || !double.TryParse(PharmDose.Text, out dose))
			{
				GenFunc.ShowErrorMessage("DoseFieldBlankErr");
				PharmDose.Focus();
				return;
			}

			// A blank duration also returns early without touching the stage, and no message is
			// shown here.
			if (PharmDuration.IsBlank() == true)
				return;

			// Both values are written only after both checks pass, so the stage is never partly
			// updated.
			m_Stage.Dose = dose;
			m_Stage.Duration = PharmDuration.ToTimeSpan();

			DialogResult = DialogResult.OK;
			Close();
		}

		private void btnHelp_Click(object sender, System.EventArgs e)
		{
			Help.ShowHelp(this, StressHelp.HelpFileEZ, StressHelp.PharmaStageEdit);
		}
	}
}
