using System;
using System.Drawing;
using System.Windows.Forms;

namespace DORDEREX.Stress
{
	/// <summary>
	/// Picks the lead one real-time ECG channel shows: one button a lead; the current lead is
	/// chosen when the dialog opens.
	/// </summary>
	internal class SingleLeadForm : System.Windows.Forms.Form
	{
		private static readonly string[] LeadLabels = { "I", "II", "III", "aVR", "aVL", "aVF", "V1", "V2", "V3", "V4", "V5", "V6" };

		private System.Windows.Forms.RadioButton[] LeadRadios;
		private System.Windows.Forms.Button OK;
		private System.Windows.Forms.Button Cancel;
		private STD_12_LEADS m_CurrentLead;

		public SingleLeadForm(STD_12_LEADS currentLead)
		{
			InitializeComponent();
			m_CurrentLead = currentLead;
			if ((int)currentLead >= 0 && (int)currentLead < LeadRadios.Length)
				LeadRadios[(int)currentLead].Checked = true;
		}

		/// <summary>
		/// The lead chosen; the lead the dialog opened with until another is chosen.
		/// </summary>
		public STD_12_LEADS SelectedIdx
		{
			get
			{
				for (int i = 0; i < LeadRadios.Length; i++)
				{
					if (LeadRadios[i].Checked)
						return (STD_12_LEADS)i;
				}
				return m_CurrentLead;
			}
		}

		private void InitializeComponent()
		{
			this.OK = new System.Windows.Forms.Button();
			this.Cancel = new System.Windows.Forms.Button();
			this.SuspendLayout();
			this.LeadRadios = new System.Windows.Forms.RadioButton[LeadLabels.Length];
			for (int i = 0; i < LeadLabels.Length; i++)
			{
				this.LeadRadios[i] = new System.Windows.Forms.RadioButton();
				this.LeadRadios[i].Location = new System.Drawing.Point(16 + (i / 6) * 72, 16 + (i % 6) * 24);
				this.LeadRadios[i].Name = "LeadRadio" + i;
				this.LeadRadios[i].Size = new System.Drawing.Size(64, 20);
				this.LeadRadios[i].Text = LeadLabels[i];
				this.Controls.Add(this.LeadRadios[i]);
			}
			// OK
			this.OK.DialogResult = System.Windows.Forms.DialogResult.OK;
			this.OK.Location = new System.Drawing.Point(16, 168);
			this.OK.Name = "OK";
			this.OK.Size = new System.Drawing.Size(64, 24);
			this.OK.Text = "OK";
			// Cancel
			this.Cancel.DialogResult = System.Windows.Forms.DialogResult.Cancel;
			this.Cancel.Location = new System.Drawing.Point(88, 168);
			this.Cancel.Name = "Cancel";
			this.Cancel.Size = new System.Drawing.Size(64, 24);
			this.Cancel.Text = "Cancel";
			// SingleLeadForm
			this.AcceptButton = this.OK;
			this.CancelButton = this.Cancel;
			this.ClientSize = new System.Drawing.Size(168, 204);
			this.Controls.Add(this.OK);
			this.Controls.Add(this.Cancel);
			this.MaximizeBox = false;
			this.MinimizeBox = false;
			this.Name = "SingleLeadForm";
			this.ShowInTaskbar = false;
			this.StartPosition = System.Windows.Forms.FormStartPosition.Manual;
			this.Text = "Lead";
			this.ResumeLayout(false);
		}
	}
}
