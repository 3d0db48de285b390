/*
 * A modal dialog that collects a systolic and diastolic blood pressure pair, either typed in or
 * taken from an optional AutoBpThd. The constructor loads the starting values into the public
 * fields and the text boxes. OK validates the text with DataIsValid and copies the parsed numbers
 * back into SystolicBP and DiastolicBP before closing with DialogResult.OK. When an AutoBpThd is
 * supplied, Load starts a one-second timer that refreshes the status label and polls for a
 * reading, and a valid reading closes the dialog with OK by itself. Without one, the automatic
 * group is hidden and the form shrinks to fit.
 */
using System;
using System.Drawing;
using System.ComponentModel;
using System.Windows.Forms;

namespace DORDEREX.Stress
{
	internal class BpForm : Form
	{
		private System.Windows.Forms.Label SystolicLabel;
		private System.Windows.Forms.TextBox Systolic;
		private System.Windows.Forms.Label DiastolicLabel;
		private System.Windows.Forms.TextBox Diastolic;
		private System.Windows.Forms.Button OkButton;
		private System.Windows.Forms.Button Cancel;
		/// <summary>
		/// Required designer variable.
		/// </summary>

		private System.ComponentModel.IContainer components;

		/// <summary>
		/// These hold the caller's starting values and, after an OK close, the accepted reading.
		/// The timer also passes them by ref to GetBpReading, so they can change before any
		/// validation runs.
		/// </summary>
		public int SystolicBP;
		public int DiastolicBP;
		public AutoBpThd m_AutoBpThd;
		private System.Windows.Forms.GroupBox AutomaticBpGroup;
		private System.Windows.Forms.Label label1;
		private System.Windows.Forms.Label AutoBpStatLabel;
		private System.Windows.Forms.Button StartBp;
		private System.Windows.Forms.Timer timer1;
		private System.Windows.Forms.Button StopBp;
		private Scaling m_Scaling; 
		private System.Drawing.Font m_LabelFont;
		private System.Windows.Forms.CheckBox chkCorrectLast;
		private System.Drawing.Font m_ButtonFont;

		/// <summary>
		/// BpThd may be null, which turns off every automatic path. EnableCorrect only enables the
		/// checkbox, whose state is read through CorrectLastMeas.
		/// </summary>
		public BpForm(int SysBP, int DiaBP, AutoBpThd BpThd, bool EnableCorrect)
		{
			//
			// Required for Windows Form Designer support
			//
			InitializeComponent();

			SystolicBP = SysBP;
			DiastolicBP = DiaBP;
			Systolic.Text = SystolicBP.ToString();
			Diastolic.Text = DiastolicBP.ToString();
			chkCorrectLast.Enabled = EnableCorrect;
			m_AutoBpThd = BpThd;

			m_Scaling = new Scaling();
			// AutoScaleMode is None, so sizes are divided by the DPI here. At 96 DPI this gives
			// 864/96 = 9 points and 1368/96 = 14.25 points, matching the designer; at 144 DPI they
			// become 6 and 9.5.
			m_LabelFont = new Font("Arial", 864f/m_Scaling.Dpi);
			m_ButtonFont = new Font("Arial", 1368f/m_Scaling.Dpi);

			// These assignments replace the fonts set in InitializeComponent at run time.
			this.Font = m_LabelFont;
			SystolicLabel.Font = m_ButtonFont;
			Systolic.Font = m_ButtonFont;
			DiastolicLabel.Font = m_ButtonFont;
			Diastolic.Font = m_ButtonFont;
			OkButton.Font = m_ButtonFont;
			Cancel.Font = m_ButtonFont;
		}

		/// <summary>
		/// Clean up any resources being used.
		/// </summary>
		protected override void Dispose( bool disposing )
		{
			if( disposing )
			{
				if(components != null)
					components.Dispose();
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
			this.components = new System.ComponentModel.Container();
			this.SystolicLabel = new System.Windows.Forms.Label();
			this.Systolic = new System.Windows.Forms.TextBox();
			this.DiastolicLabel = new System.Windows.Forms.Label();
			this.Diastolic = new System.Windows.Forms.TextBox();
			this.OkButton = new System.Windows.Forms.Button();
			this.Cancel = new System.Windows.Forms.Button();
			this.AutomaticBpGroup = new System.Windows.Forms.GroupBox();
			this.StopBp = new System.Windows.Forms.Button();
			this.StartBp = new System.Windows.Forms.Button();
			this.AutoBpStatLabel = new System.Windows.Forms.Label();
			this.label1 = new System.Windows.Forms.Label();
			this.timer1 = new System.Windows.Forms.Timer(this.components);
			this.chkCorrectLast = new System.Windows.Forms.CheckBox();
			this.AutomaticBpGroup.SuspendLayout();
			this.SuspendLayout();
			// 
			// SystolicLabel
			// 
			this.SystolicLabel.Font = new System.Drawing.Font("Arial", 14.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((System.Byte)(0)));
			this.SystolicLabel.Location = new System.Drawing.Point(16, 16);
			this.SystolicLabel.Name = "SystolicLabel";
			this.SystolicLabel.Size = new System.Drawing.Size(96, 24);
			this.SystolicLabel.TabIndex = 0;
			this.SystolicLabel.Text = "Systolic";
			// 
			// Systolic
			// 
			this.Systolic.Font = new System.Drawing.Font("Arial", 14.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((System.Byte)(0)));
			this.Systolic.Location = new System.Drawing.Point(120, 16);
			this.Systolic.Name = "Systolic";
			this.Systolic.Size = new System.Drawing.Size(64, 29);
			this.Systolic.TabIndex = 1;
			this.Systolic.TextChanged += new System.EventHandler(this.Systolic_TextChanged);
			this.Systolic.KeyPress += new System.Windows.Forms.KeyPressEventHandler(this.Systolic_KeyPress);
			// 
			// DiastolicLabel
			// 
			this.DiastolicLabel.Font = new System.Drawing.Font("Arial", 14.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((System.Byte)(0)));
			this.DiastolicLabel.Location = new System.Drawing.Point(16, 64);
			this.DiastolicLabel.Name = "DiastolicLabel";
			this.DiastolicLabel.Size = new System.Drawing.Size(96, 23);
			this.DiastolicLabel.TabIndex = 2;
			this.DiastolicLabel.Text = "Diastolic";
			// 
			// Diastolic
			// 
			this.Diastolic.Font = new System.Drawing.Font("Arial", 14.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((System.Byte)(0)));
			this.Diastolic.Location = new System.Drawing.Point(120, 64);
			this.Diastolic.Name = "Diastolic";
			this.Diastolic.Size = new System.Drawing.Size(64, 29);
			this.Diastolic.TabIndex = 3;
			this.Diastolic.KeyPress += new System.Windows.Forms.KeyPressEventHandler(this.Diastolic_KeyPress);
			// 
			// OkButton
			// 
			this.OkButton.Font = new System.Drawing.Font("Arial", 14.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((System.Byte)(0)));
			this.OkButton.Location = new System.Drawing.Point(20, 252);
			this.OkButton.Name = "OkButton";
			this.OkButton.Size = new System.Drawing.Size(90, 30);
			this.OkButton.TabIndex = 6;
			this.OkButton.Text = "OK";
			this.OkButton.Click += new System.EventHandler(this.OkButton_Click);
			// 
			// Cancel
			// 
			this.Cancel.DialogResult = System.Windows.Forms.DialogResult.Cancel;
			this.Cancel.Font = new System.Drawing.Font("Arial", 14.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((System.Byte)(0)));
			this.Cancel.Location = new System.Drawing.Point(132, 252);
			this.Cancel.Name = "Cancel";
			this.Cancel.Size = new System.Drawing.Size(90, 30);
			this.Cancel.TabIndex = 7;
			this.Cancel.Text = "Cancel";
			this.Cancel.Click += new System.EventHandler(this.Cancel_Click);
			// 
			// AutomaticBpGroup
			// 
			this.AutomaticBpGroup.Controls.Add(this.StopBp);
			this.AutomaticBpGroup.Controls.Add(this.StartBp);
			this.AutomaticBpGroup.Controls.Add(this.AutoBpStatLabel);
			this.AutomaticBpGroup.Controls.Add(this.label1);
			this.AutomaticBpGroup.Location = new System.Drawing.Point(20, 102);
			this.AutomaticBpGroup.Name = "AutomaticBpGroup";
			this.AutomaticBpGroup.Size = new System.Drawing.Size(200, 112);
			this.AutomaticBpGroup.TabIndex = 4;
			this.AutomaticBpGroup.TabStop = false;
			this.AutomaticBpGroup.Text = "Automatic BP";
			// 
			// StopBp
			// 
			this.StopBp.Location = new System.Drawing.Point(112, 72);
			this.StopBp.Name = "StopBp";
			this.StopBp.Size = new System.Drawing.Size(75, 23);
			this.StopBp.TabIndex = 3;
			this.StopBp.Text = "Stop";
			this.StopBp.Click += new System.EventHandler(this.StopBp_Click);
			// 
			// StartBp
			// 
			this.StartBp.Location = new System.Drawing.Point(16, 72);
			this.StartBp.Name = "StartBp";
			this.StartBp.Size = new System.Drawing.Size(75, 23);
			this.StartBp.TabIndex = 2;
			this.StartBp.Text = "Start";
			this.StartBp.Click += new System.EventHandler(this.StartBp_Click);
			// 
			// AutoBpStatLabel
			// 
			this.AutoBpStatLabel.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
			this.AutoBpStatLabel.Location = new System.Drawing.Point(56, 32);
			this.AutoBpStatLabel.Name = "AutoBpStatLabel";
			this.AutoBpStatLabel.Size = new System.Drawing.Size(136, 24);
			this.AutoBpStatLabel.TabIndex = 1;
			this.AutoBpStatLabel.Text = "label2";
			this.AutoBpStatLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
			// 
			// label1
			// 
			this.label1.Location = new System.Drawing.Point(8, 32);
			this.label1.Name = "label1";
			this.label1.Size = new System.Drawing.Size(48, 24);
			this.label1.TabIndex = 0;
			this.label1.Text = "Status";
			this.label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
			// 
			// timer1
			// 
			this.timer1.Interval = 1000;
			this.timer1.Tick += new System.EventHandler(this.timer1_Tick);
			// 
			// chkCorrectLast
			// 
			this.chkCorrectLast.AutoSize = true;
			this.chkCorrectLast.Location = new System.Drawing.Point(24, 223);
			this.chkCorrectLast.Name = "chkCorrectLast";
			this.chkCorrectLast.Size = new System.Drawing.Size(172, 19);
			this.chkCorrectLast.TabIndex = 5;
			this.chkCorrectLast.Text = "Correct Last Measurement";
			this.chkCorrectLast.UseVisualStyleBackColor = true;
			// 
			// BpForm
			// 
			this.AcceptButton = this.OkButton;
			this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None;
			this.CancelButton = this.Cancel;
			this.ClientSize = new System.Drawing.Size(242, 295);
			this.ControlBox = false;
			this.Controls.Add(this.chkCorrectLast);
			this.Controls.Add(this.AutomaticBpGroup);
			this.Controls.Add(this.Cancel);
			this.Controls.Add(this.OkButton);
			this.Controls.Add(this.Diastolic);
			this.Controls.Add(this.Systolic);
			this.Controls.Add(this.DiastolicLabel);
			this.Controls.Add(this.SystolicLabel);
			this.Font = new System.Drawing.Font("Arial", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((System.Byte)(0)));
			this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
			this.Location = new System.Drawing.Point(600, 400);
			this.Name = "BpForm";
			this.ShowInTaskbar = false;
			this.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide;
			this.StartPosition = System.Windows.Forms.FormStartPosition.Manual;
			this.Text = "Enter BP";
			this.Load += new System.EventHandler(this.BpForm_Load);
			this.AutomaticBpGroup.ResumeLayout(false);
			this.ResumeLayout(false);
			this.PerformLayout();

		}
		#endregion

		/// <summary>
		/// Checks run in a fixed order and only the first failure is reported, in a MessageBox,
		/// before focus moves to the field it blames. Both fields must be non-empty and parse as
		/// int. Systolic must be non-zero and at most 350, and diastolic must be at most 200 and
		/// strictly below systolic. For example, 120/120 fails the last check and focuses
		/// Diastolic, while 120/0 passes.
		/// </summary>
		bool DataIsValid()
		{
			bool result = true;
			string message = "";
			// Starts true, so every failure not flagged otherwise focuses Systolic.
			bool IsSystolicError = true;

			// Is Systolic blank?
			if (Systolic.Text.Length == 0) 
			{
				result = false;
				message = GenFunc.LoadString("BpSystolicError");
			}
			else if (Diastolic.Text.Length == 0) 
			{
				result = false;
				IsSystolicError = false;
				message = GenFunc.LoadString("BpDiastolicError");
			}
			else 
			{
				int SysBP;
				int DiaBP;

				if (!int.TryParse(Systolic.Text, out SysBP)) 
				{
					result = false;
					message = GenFunc.LoadString("BpSystolicError");
				}
				else if (!int.TryParse(Diastolic.Text, out DiaBP)) 
				{
					result = false;
					IsSystolicError = false;
					message = GenFunc.LoadString("BpDiastolicError");
				}
				else if (SysBP == 0) 
				{
					result = false;
					message = GenFunc.LoadString("BpSystolicGreaterThanZero");
				}
				else if (SysBP > 350) 
				{
					result = false;
					message = GenFunc.LoadString("BpSystolicLessThan350");
				}
				else if (DiaBP > 200) 
				{
					result = false;
					IsSystolicError = false;
					message = GenFunc.LoadString("BpDiastolicLessThan200");
				}
				else if (DiaBP >= SysBP) 
				{
					result = false;
					IsSystolicError = false;
					message = GenFunc.LoadString("BpDiastolicGreaterThanSystolic");
				}
			}

			if (result == false) 
			{				
				MessageBox.Show(message);
				if (IsSystolicError == true) 
				{
					Systolic.Focus();
				}
				else 
				{
					Diastolic.Focus();
				}
			}
			return (result);
		}

		private void OkButton_Click(object sender, System.EventArgs e)
		{
			if (DataIsValid() == false) 
			{
				return;
			}

			// Convert cannot fail here because DataIsValid has already parsed both texts.
			SystolicBP = Convert.ToInt32(Systolic.Text);
			DiastolicBP = Convert.ToInt32(Diastolic.Text);
			//ok
			DialogResult = DialogResult.OK;
			Close();
		}

		//cancel button
		private void Cancel_Click(object sender, System.EventArgs e)
		{
			DialogResult = DialogResult.Cancel;
			Close();
		}

		/// <summary>
		/// Lets control characters and Char.IsNumber characters through and swallows every other
		/// key by setting Handled. DataIsValid still rejects any text that int.TryParse cannot
		/// read.
		/// </summary>
		private void Systolic_KeyPress(object sender, System.Windows.Forms.KeyPressEventArgs e)
		{
			if (char.IsControl(e.KeyChar)) 
			{
				e.Handled = false;
				return;
			}
						
			if (Char.IsNumber(e.KeyChar)) 
			{
				e.Handled = false;
				return;
			}

			e.Handled = true;		
		}

		/// <summary>
		/// Moves focus to Diastolic once exactly three characters parse to a value from 1 to 349.
		/// "120" advances, but "95" and "350" stay, so two-digit values need a manual move.
		/// </summary>
		private void Systolic_TextChanged(object sender, System.EventArgs e)
		{
			if (Systolic.Text.Length != 3) 
			{
				return;
			}

			int value;
			if (!int.TryParse(Systolic.Text, out value)) 
			{
				return;
			}
			
			if (value > 0 && value < 350) 
			{
				// move to diastolic field
				Diastolic.Focus();
			}
		}

		/// <summary>
		/// Same filter as Systolic_KeyPress.
		/// </summary>
		private void Diastolic_KeyPress(object sender, System.Windows.Forms.KeyPressEventArgs e)
		{
			if (System.Char.IsControl(e.KeyChar)) 
			{
				e.Handled = false;
				return;
			}
						
			if (Char.IsNumber(e.KeyChar))  
			{
				e.Handled = false;
				return;
			}
			e.Handled = true;		
		}

		private void BpForm_Load(object sender, System.EventArgs e)
		{
			int Height;			

			// If AutoBpThd is null then Auto BP is not supported, so hide the automatic BP group
			if (m_AutoBpThd == null) 
			{
				// Shifts the controls below the group up by its height and shrinks the form, so no
				// gap remains. With a height of 112, OK moves from 252 to 140.
				Height = AutomaticBpGroup.Height;
				AutomaticBpGroup.Visible = false;
				this.chkCorrectLast.Top -= Height;
				this.OkButton.Top -= Height;
				this.Cancel.Top -= Height;
				this.Height -= Height;
				return;
			}

			// display the status
			SetAutoBpStatus();

			// start a timer to monitor the Auto BP status
			timer1.Enabled = true;

			// If the thread isn't busy, start a meausurement
			AutoBpStatus Status = m_AutoBpThd.GetBpStatus();
			// A measurement already Busy is left running rather than restarted.
			if (Status != AutoBpStatus.Busy) 
			{
				StartBp_Click(this, new System.EventArgs());
			}

		}

		// Check the status of the automatic BP
		private void SetAutoBpStatus()
		{
			AutoBpStatus Status;

			if (this.m_AutoBpThd == null) 
			{
				return;
			}
			Status = m_AutoBpThd.GetBpStatus();
			// Only Busy changes the Start/Stop buttons; the timer re-enables Start when a reading
			// arrives. Statuses not listed leave the label unchanged.
			switch (Status)
			{
				case AutoBpStatus.Busy:
					AutoBpStatLabel.Text = GenFunc.LoadString("AutoBpBusy");
					AutoBpStatLabel.BackColor = Color.Yellow;
					AutoBpStatLabel.ForeColor = Color.Black;
					this.StartBp.Enabled = false;
					this.StopBp.Enabled = true;
					break;

				case AutoBpStatus.CommunicationError:
					AutoBpStatLabel.Text = GenFunc.LoadString("AutoBpComError");
					AutoBpStatLabel.BackColor = Color.Red;
					AutoBpStatLabel.ForeColor = Color.White;
					break;

				case AutoBpStatus.NotConnected:
					AutoBpStatLabel.Text = GenFunc.LoadString("AutoBpNotConnected");
					AutoBpStatLabel.BackColor = Color.Red;
					AutoBpStatLabel.ForeColor = Color.White;
					break;

				case AutoBpStatus.Ready:
					AutoBpStatLabel.Text = GenFunc.LoadString("AutoBpReady");
					AutoBpStatLabel.BackColor = Color.Green;
					AutoBpStatLabel.ForeColor = Color.White;
					break;

			}
		}
		
		// monitor the automatic BP for completion of a measurement
		// If complete without errors, set DialogResult to OK and close
		bool m_AutoBpErrorMsgDisaplayed = false;

		/// <summary>
		/// Polls once per second. When a reading is available, it fills the text boxes and repaints
		/// before any message box appears. It then either reports an invalid systolic quality or
		/// lets DataIsValid decide whether to close with OK. If validation fails, its message shows
		/// and polling continues.
		/// </summary>
		private void timer1_Tick(object sender, System.EventArgs e)
		{
			if (m_AutoBpThd == null) 
			{
				return;
			}
			SetAutoBpStatus();

			// If BP is ready, get the reading			
			BpReadingQuality SysQuality = BpReadingQuality.ReadingInvalid;
			BpReadingQuality DiaQuality = BpReadingQuality.ReadingInvalid;
			bool ReadingAvailable = m_AutoBpThd.GetBpReading(ref SystolicBP, ref SysQuality
										, ref DiastolicBP, ref DiaQuality );
			if (ReadingAvailable) 
			{
				StopBp.Enabled = false;
				StartBp.Enabled = true;
				Systolic.Text = SystolicBP.ToString();
				Diastolic.Text = DiastolicBP.ToString();
				this.Refresh();
				if (SysQuality == BpReadingQuality.ReadingInvalid) 
				{
					// The flag is set around ShowErrorMessage so that a tick dispatched while that
					// call is still open does not show a second error.
					if(!m_AutoBpErrorMsgDisaplayed)
					{
						m_AutoBpErrorMsgDisaplayed = true;
						GenFunc.ShowErrorMessage("AutoBpReadingError");
						m_AutoBpErrorMsgDisaplayed = false;
					}
				}
				else if (DataIsValid()) 
				{
					// The timer is stopped before Close so no further poll runs after the result
					// is set.
					timer1.Stop();
					DialogResult = DialogResult.OK;
					Close();
				}
			}
		}

		private void StartBp_Click(object sender, System.EventArgs e)
		{
			if (m_AutoBpThd == null) 
			{
				return;
			}
			m_AutoBpThd.StartBp();
		}

		private void StopBp_Click(object sender, System.EventArgs e)
		{
			if (m_AutoBpThd == null) 
			{
				return;
			}
			m_AutoBpThd.StopBp();
		}

		public bool CorrectLastMeas
		{
			// The user can only change this when EnableCorrect was true; otherwise it keeps its
			// designer default of unchecked.
			get { return chkCorrectLast.Checked; }
		}
	}
}
