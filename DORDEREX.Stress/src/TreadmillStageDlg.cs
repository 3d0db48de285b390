/*
 * Shows one treadmill stage's speed, grade and duration for editing, and writes them back to the
 * stage object passed in only when OK validates every field. The constructor fills the fields from
 * that object and picks the speed unit, label and range from the metric flag. OK_Click parses the
 * three fields, checks their ranges, converts kph to mph when needed, then sets the stage, returns
 * OK and closes. Cancel closes through its designer-set DialogResult without touching the stage,
 * and Help opens the stage-editing help topic.
 */
using System;
using System.Drawing;
using System.ComponentModel;
using System.Windows.Forms;

namespace DORDEREX.Stress
{
	/// <summary>
	/// Edits one TreadmillStage in place. Speed is always stored in mph; metric only changes what
	/// is shown and typed.
	/// </summary>
	internal class TreadmillStageDlg : System.Windows.Forms.Form
	{
		/// <summary>
		/// The stage being edited; the constructor only reads from it, and OK_Click is the one
		/// place that assigns its properties.
		/// </summary>
		private TreadmillStage m_Stage;
		private System.Windows.Forms.Label label1;
		private System.Windows.Forms.Label label2;
		private System.Windows.Forms.Label label4;
		private System.Windows.Forms.Label label5;
		private System.Windows.Forms.Label label6;
		private System.Windows.Forms.Label label7;
		private System.Windows.Forms.Button OK;
		private System.Windows.Forms.Button Cancel;
		private System.Windows.Forms.TextBox Stage;
		private MaskedEditControl Speed;
		private MaskedEditControl Grade;
		private MaskedEditControl Duration;
		private System.Windows.Forms.Label SpeedLabel;
		/// <summary>
		/// Required designer variable.
		/// </summary>
		private System.ComponentModel.Container components = null;
		/// <summary>
		/// Set by the constructor and read again by OK_Click, so the unit used for display, range
		/// limits and error message keys stays the same for the dialog's lifetime.
		/// </summary>
		private bool m_bUsingMetric = true;
		private System.Windows.Forms.Button btnHelp;

		/// <summary>
		/// sStage is only shown in the read-only Stage box and is not written to the stage object.
		/// </summary>
		public TreadmillStageDlg(TreadmillStage ts, string sStage, bool bUsingMetric)
		{
			InitializeComponent();

			m_Stage = ts;
			m_bUsingMetric = bUsingMetric;
			if (m_bUsingMetric) {
				SpeedLabel.Text = GenFunc.LoadString("LabelKph");
				// Metric display converts the stored mph value; OK_Click converts back before
				// storing.
				Speed.Text = GenFunc.MphToKph(m_Stage.SpeedInMph).ToString("#0.0");
				// Range limits differ by unit, and OK_Click repeats the same bounds, so change
				// both together.
				Speed.RangeFloatMax = 20.0;
				Speed.RangeFloatMin = 0.0;
			}
			else {
				SpeedLabel.Text = GenFunc.LoadString("LabelMph");
				Speed.Text = m_Stage.SpeedInMph.ToString("#0.0");
				// An mph speed is capped at 12.0, the same limit OK_Click checks.
				Speed.RangeFloatMax = 12.0;
				Speed.RangeFloatMin = 0.0;
			}
			Stage.Text = sStage;
			// Grade is shown with at least one decimal place, so a grade of 7 appears as "7.0".
			Grade.Text = m_Stage.Grade.ToString("#0.0");
			Duration.SetTextStageTimeMMSS(m_Stage.Duration);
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
			this.label1 = new System.Windows.Forms.Label();
			this.Stage = new System.Windows.Forms.TextBox();
			this.label2 = new System.Windows.Forms.Label();
			this.Speed = new MaskedEditControl();
			this.SpeedLabel = new System.Windows.Forms.Label();
			this.label4 = new System.Windows.Forms.Label();
			this.Grade = new MaskedEditControl();
			this.label5 = new System.Windows.Forms.Label();
			this.label6 = new System.Windows.Forms.Label();
			this.Duration = new MaskedEditControl();
			this.label7 = new System.Windows.Forms.Label();
			this.OK = new System.Windows.Forms.Button();
			this.Cancel = new System.Windows.Forms.Button();
			this.btnHelp = new System.Windows.Forms.Button();
			this.SuspendLayout();
			// 
			// label1
			// 
			this.label1.Location = new System.Drawing.Point(44, 16);
			this.label1.Name = "label1";
			this.label1.Size = new System.Drawing.Size(60, 16);
			this.label1.TabIndex = 0;
			this.label1.Text = "Stage";
			// 
			// Stage
			// 
			this.Stage.Location = new System.Drawing.Point(108, 16);
			this.Stage.Name = "Stage";
			this.Stage.ReadOnly = true;
			this.Stage.Size = new System.Drawing.Size(44, 20);
			this.Stage.TabIndex = 1;
			this.Stage.TabStop = false;
			this.Stage.Text = "1";
			// 
			// label2
			// 
			this.label2.Location = new System.Drawing.Point(44, 48);
			this.label2.Name = "label2";
			this.label2.Size = new System.Drawing.Size(56, 16);
			this.label2.TabIndex = 2;
			this.label2.Text = "Speed";
			// 
			// Speed
			// 
			this.Speed.AllowEmpty = false;
			this.Speed.DecimalOnly = true;
			this.Speed.DigitOnly = false;
			this.Speed.Location = new System.Drawing.Point(108, 48);
			this.Speed.Name = "Speed";
			this.Speed.RangeFloatMax = 0;
			this.Speed.RangeFloatMin = 0;
			this.Speed.RangeIntMax = 0;
			this.Speed.RangeIntMin = 0;
			this.Speed.RangeTimeSpanMax = System.TimeSpan.Parse("00:00:00");
			this.Speed.RangeTimeSpanMin = System.TimeSpan.Parse("00:00:00");
			this.Speed.Size = new System.Drawing.Size(44, 20);
			this.Speed.TabIndex = 3;
			this.Speed.Text = "3.0";
			this.Speed.TimeSpanOnly = false;
			// 
			// SpeedLabel
			// 
			this.SpeedLabel.Location = new System.Drawing.Point(160, 52);
			this.SpeedLabel.Name = "SpeedLabel";
			this.SpeedLabel.Size = new System.Drawing.Size(60, 16);
			this.SpeedLabel.TabIndex = 4;
			this.SpeedLabel.Text = "(mph)";
			// 
			// label4
			// 
			this.label4.Location = new System.Drawing.Point(44, 84);
			this.label4.Name = "label4";
			this.label4.Size = new System.Drawing.Size(56, 16);
			this.label4.TabIndex = 5;
			this.label4.Text = "Grade";
			// 
			// Grade
			// 
			this.Grade.AllowEmpty = false;
			this.Grade.DecimalOnly = true;
			this.Grade.DigitOnly = false;
			this.Grade.Location = new System.Drawing.Point(108, 84);
			this.Grade.Name = "Grade";
			this.Grade.RangeFloatMax = 25;
			this.Grade.RangeFloatMin = 0;
			this.Grade.RangeIntMax = 0;
			this.Grade.RangeIntMin = 0;
			this.Grade.RangeTimeSpanMax = System.TimeSpan.Parse("00:00:00");
			this.Grade.RangeTimeSpanMin = System.TimeSpan.Parse("00:00:00");
			this.Grade.Size = new System.Drawing.Size(44, 20);
			this.Grade.TabIndex = 6;
			this.Grade.Text = "10";
			this.Grade.TimeSpanOnly = false;
			// 
			// label5
			// 
			this.label5.Location = new System.Drawing.Point(160, 84);
			this.label5.Name = "label5";
			this.label5.Size = new System.Drawing.Size(60, 16);
			this.label5.TabIndex = 7;
			this.label5.Text = "(%)";
			// 
			// label6
			// 
			this.label6.Location = new System.Drawing.Point(44, 120);
			this.label6.Name = "label6";
			this.label6.Size = new System.Drawing.Size(56, 16);
			this.label6.TabIndex = 8;
			this.label6.Text = "Duration";
			// 
			// Duration
			// 
			this.Duration.AllowEmpty = false;
			this.Duration.DecimalOnly = false;
			this.Duration.DigitOnly = false;
			this.Duration.Location = new System.Drawing.Point(108, 120);
			this.Duration.Name = "Duration";
			this.Duration.RangeFloatMax = 0;
			this.Duration.RangeFloatMin = 0;
			this.Duration.RangeIntMax = 0;
			this.Duration.RangeIntMin = 0;
			this.Duration.RangeTimeSpanMax = System.TimeSpan.Parse("01:39:59");
			this.Duration.RangeTimeSpanMin = System.TimeSpan.Parse("00:00:00");
			this.Duration.Size = new System.Drawing.Size(44, 20);
			this.Duration.TabIndex = 9;
			this.Duration.Text = "03:00";
			this.Duration.TimeSpanOnly = true;
			// 
			// label7
			// 
			this.label7.Location = new System.Drawing.Point(164, 120);
			this.label7.Name = "label7";
			this.label7.Size = new System.Drawing.Size(60, 16);
			this.label7.TabIndex = 10;
			this.label7.Text = "(mm:ss)";
			// 
			// OK
			// 
			this.OK.Location = new System.Drawing.Point(9, 160);
			this.OK.Name = "OK";
			this.OK.Size = new System.Drawing.Size(75, 23);
			this.OK.TabIndex = 11;
			this.OK.Text = "OK";
			this.OK.Click += new System.EventHandler(this.OK_Click);
			// 
			// Cancel
			// 
			this.Cancel.DialogResult = System.Windows.Forms.DialogResult.Cancel;
			this.Cancel.Location = new System.Drawing.Point(93, 160);
			this.Cancel.Name = "Cancel";
			this.Cancel.Size = new System.Drawing.Size(75, 23);
			this.Cancel.TabIndex = 12;
			this.Cancel.Text = "Cancel";
			// 
            // btnHelp
            // 
            this.btnHelp.Location = new System.Drawing.Point(177, 160);
            this.btnHelp.Name = "btnHelp";
            this.btnHelp.Size = new System.Drawing.Size(75, 23);
            this.btnHelp.TabIndex = 13;
            this.btnHelp.Text = "Help";
            this.btnHelp.Click += new System.EventHandler(this.btnHelp_Click);
            // 
            // TreadmillStageDlg
            // 
            this.AcceptButton = this.OK;
            this.AutoScaleBaseSize = new System.Drawing.Size(5, 13);
            this.CancelButton = this.Cancel;
            this.ClientSize = new System.Drawing.Size(260, 193);
            this.ControlBox = false;
            this.Controls.Add(this.btnHelp);
            this.Controls.Add(this.Cancel);
            this.Controls.Add(this.OK);
            this.Controls.Add(this.label7);
            this.Controls.Add(this.Duration);
            this.Controls.Add(this.Grade);
            this.Controls.Add(this.Speed);
            this.Controls.Add(this.Stage);
            this.Controls.Add(this.label6);
            this.Controls.Add(this.label5);
            this.Controls.Add(this.label4);
            this.Controls.Add(this.SpeedLabel);
            this.Controls.Add(this.label2);
            this.Controls.Add(this.label1);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "TreadmillStageDlg";
            this.ShowInTaskbar = false;
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
            this.Text = "Treadmill Stage";
            this.ResumeLayout(false);
            this.PerformLayout();

		}
		#endregion

        #region event processing
        /// <summary>
        /// The OK button has no DialogResult of its own, so the dialog closes with OK only after
        /// every check below passes.
        /// </summary>
        private void OK_Click(object sender, System.EventArgs e)
        {
            // speed
            if (Speed.IsBlank()) return;
            double speed;
            // A blank speed has already returned above without closing the dialog. Text that still
            // fails to parse gets the unit-specific error message and keeps the dialog open.
            if (!double.TryParse(Speed.Text, out speed))
            {
                GenFunc.ShowErrorMessage(m_bUsingMetric ? "TreadmillSpeedKphErr" : "TreadmillSpeedMphErr");
                Speed.SelectAll();
                Speed.Focus();
                return;
            }
            // grade
            if (Grade.IsBlank() || !Grade.IsValidDecimalGrade()) return;
            // Parse is reached only after IsValidDecimalGrade has accepted the text.
            double grade = double.Parse(Grade.Text);
            // duration
            if (Duration.IsBlank()) return;
            // The mm:ss text becomes a TimeSpan, so "03:00" is three minutes.
            TimeSpan duration = Duration.ToTimeSpan();

            // validate ranges
            if (m_bUsingMetric)
            {
                // In metric mode the typed value is kph and is checked against 0 to 20 before any
                // conversion.
                if (speed < 0.0 || speed > 20.0)
                {
                    GenFunc.ShowErrorMessage("TreadmillSpeedKphErr");
                    Speed.SelectAll();
                    Speed.Focus();
                    return;
                }
            }
            else
            {
                if (speed < 0.0 || speed > 12.0)
                {
                    GenFunc.ShowErrorMessage("TreadmillSpeedMphErr");
                    Speed.SelectAll();
                    Speed.Focus();
                    return;
                }
            }
            // A failed check focuses the bad field and leaves m_Stage untouched.
            if (grade < 0.0 || grade > 25.0)
            {
                GenFunc.ShowErrorMessage("TreadmillGradeErr");
                Grade.SelectAll();
                Grade.Focus();
                return;
            }
            // The upper bound of 99 minutes 59 seconds equals the Duration control's maximum of
            // 01:39:59, the most that fits in mm:ss.
            if (duration < new TimeSpan(0)
                || duration > new TimeSpan(0, 99, 59))
            {
                GenFunc.ShowErrorMessage("TreadmillDurationErr");
                Duration.SelectAll();
                Duration.Focus();
                return;
            }

            // m_Stage is written only after all fields validate, so an edit is never partly
            // applied.
            if (m_bUsingMetric)
            {
                // Only the stored value is converted, because the speed range checks above work in
                // the displayed unit.
                m_Stage.SpeedInMph = GenFunc.KphToMph(speed);
            }
            else
            {
                m_Stage.SpeedInMph = speed;
            }
            m_Stage.Grade = grade;
            m_Stage.Duration = duration;

            // Setting DialogResult is what makes ShowDialog return OK to the caller. Cancel never
            // reaches this point.
            this.DialogResult = DialogResult.OK;
            this.Close();
        }

        private void btnHelp_Click(object sender, System.EventArgs e)
        {
            // Opens the stage-editing topic in the stress help file, with this dialog as its
            // parent.
            Help.ShowHelp(this, StressHelp.HelpFileEZ, StressHelp.TreadmillStageEdit);
        }
        #endregion
	}
}
