using System;
using System.Drawing;
using System.Windows.Forms;

namespace DORDEREX.Stress
{
	/// <summary>
	/// Edits the stress output module channels of the hardware settings: pulse width (40 to 150
	/// ms) and delay (0 to 100 ms) of each digital channel, and the signal of each analog
	/// channel. The settings are written only on a valid OK.
	/// </summary>
	internal class StressOutModForm : System.Windows.Forms.Form
	{
		private HardwareSettings m_HardwareSettings;
		private bool m_SettingsChanged = false;
		private System.Windows.Forms.NumericUpDown[] PulseWidth;
		private System.Windows.Forms.NumericUpDown[] Delay;
		private System.Windows.Forms.ComboBox[] AnalogType;
		private System.Windows.Forms.Button OK;
		private System.Windows.Forms.Button Cancel;

		public StressOutModForm(HardwareSettings hs)
		{
			m_HardwareSettings = hs;
			InitializeComponent();
			for (int i = 0; i < hs.NumDigitalOuputs; i++)
			{
				PulseWidth[i].Value = hs.GetDigChannelPulseWidth(i);
				Delay[i].Value = hs.GetDigChannelDelay(i);
			}
			for (int i = 0; i < hs.NumAnalogOutputs; i++)
			{
				AnalogType[i].SelectedItem = hs.GetAnalogChType(i);
			}
		}

		/// <summary>
		/// True when OK wrote a value that differs from the one the dialog opened with.
		/// </summary>
		public bool SettingsChanged
		{
			get
			{
				return m_SettingsChanged;
			}
		}

		private void OK_Click(object sender, System.EventArgs e)
		{
			HardwareSettings hs = m_HardwareSettings;
			for (int i = 0; i < hs.NumDigitalOuputs; i++)
			{
				int pw = (int)PulseWidth[i].Value;
				int delay = (int)Delay[i].Value;
				if (pw != hs.GetDigChannelPulseWidth(i) || delay != hs.GetDigChannelDelay(i))
				{
					hs.SetDigChannelPulseWidth(i, pw);
					hs.SetDigChannelDelay(i, delay);
					m_SettingsChanged = true;
				}
			}
			for (int i = 0; i < hs.NumAnalogOutputs; i++)
			{
				AnalogOutputType t = (AnalogOutputType)AnalogType[i].SelectedItem;
				if (t != hs.GetAnalogChType(i))
				{
					hs.SetAnalogChType(i, t);
					m_SettingsChanged = true;
				}
			}
			this.DialogResult = DialogResult.OK;
			this.Close();
		}

		private void InitializeComponent()
		{
			int nDig = m_HardwareSettings.NumDigitalOuputs;
			int nAna = m_HardwareSettings.NumAnalogOutputs;
			this.PulseWidth = new System.Windows.Forms.NumericUpDown[nDig];
			this.Delay = new System.Windows.Forms.NumericUpDown[nDig];
			this.AnalogType = new System.Windows.Forms.ComboBox[nAna];
			this.OK = new System.Windows.Forms.Button();
			this.Cancel = new System.Windows.Forms.Button();
			this.SuspendLayout();
			int y = 16;
			for (int i = 0; i < nDig; i++, y += 28)
			{
				System.Windows.Forms.Label label = new System.Windows.Forms.Label();
				label.Location = new System.Drawing.Point(16, y);
				label.Size = new System.Drawing.Size(120, 16);
				label.Text = "Digital " + (i + 1) + " width/delay (ms)";
				this.Controls.Add(label);
				this.PulseWidth[i] = new System.Windows.Forms.NumericUpDown();
				this.PulseWidth[i].Minimum = 40;
				this.PulseWidth[i].Maximum = 150;
				this.PulseWidth[i].Location = new System.Drawing.Point(144, y);
				this.PulseWidth[i].Size = new System.Drawing.Size(56, 20);
				this.Controls.Add(this.PulseWidth[i]);
				this.Delay[i] = new System.Windows.Forms.NumericUpDown();
				this.Delay[i].Minimum = 0;
				this.Delay[i].Maximum = 100;
				this.Delay[i].Location = new System.Drawing.Point(208, y);
				this.Delay[i].Size = new System.Drawing.Size(56, 20);
				this.Controls.Add(this.Delay[i]);
			}
			for (int i = 0; i < nAna; i++, y += 28)
			{
				System.Windows.Forms.Label label = new System.Windows.Forms.Label();
				label.Location = new System.Drawing.Point(16, y);
				label.Size = new System.Drawing.Size(120, 16);
				label.Text = "Analog " + (i + 1);
				this.Controls.Add(label);
				this.AnalogType[i] = new System.Windows.Forms.ComboBox();
				this.AnalogType[i].DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
				foreach (AnalogOutputType t in Enum.GetValues(typeof(AnalogOutputType)))
					this.AnalogType[i].Items.Add(t);
				this.AnalogType[i].Location = new System.Drawing.Point(144, y);
				this.AnalogType[i].Size = new System.Drawing.Size(120, 21);
				this.Controls.Add(this.AnalogType[i]);
			}
			// OK
			this.OK.Location = new System.Drawing.Point(96, y + 8);
			this.OK.Name = "OK";
			this.OK.Size = new System.Drawing.Size(80, 24);
			this.OK.Text = "OK";
			this.OK.Click += new System.EventHandler(this.OK_Click);
			// Cancel
			this.Cancel.DialogResult = System.Windows.Forms.DialogResult.Cancel;
			this.Cancel.Location = new System.Drawing.Point(184, y + 8);
			this.Cancel.Name = "Cancel";
			this.Cancel.Size = new System.Drawing.Size(80, 24);
			this.Cancel.Text = "Cancel";
			// StressOutModForm
			this.AcceptButton = this.OK;
			this.CancelButton = this.Cancel;
			this.ClientSize = new System.Drawing.Size(280, y + 44);
			this.Controls.Add(this.OK);
			this.Controls.Add(this.Cancel);
			this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
			this.MaximizeBox = false;
			this.MinimizeBox = false;
			this.Name = "StressOutModForm";
			this.ShowInTaskbar = false;
			this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
			this.Text = "Stress Output Module";
			this.ResumeLayout(false);
		}
	}
}
