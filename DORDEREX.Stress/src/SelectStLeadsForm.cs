using System;
using System.Collections;
using System.Drawing;
using System.Windows.Forms;

namespace DORDEREX.Stress
{
	/// <summary>
	/// Chooses the leads left out of the ST analysis, one check box a lead (checked = used). The
	/// list handed in is not changed here: GetSettings writes the choice into a list after OK.
	/// </summary>
	internal class SelectStLeadsForm : System.Windows.Forms.Form
	{
		private static readonly string[] LeadLabels = { "I", "II", "III", "aVR", "aVL", "aVF", "V1", "V2", "V3", "V4", "V5", "V6" };

		private System.Windows.Forms.CheckBox[] LeadChecks;
		private System.Windows.Forms.Button OK;
		private System.Windows.Forms.Button Cancel;
		private ArrayList m_InitialExcluded;

		public SelectStLeadsForm(ref ArrayList leadsToExclude, bool bCanEdit)
		{
			InitializeComponent();
			m_InitialExcluded = new ArrayList(leadsToExclude);
			for (int i = 0; i < LeadChecks.Length; i++)
			{
				LeadChecks[i].Checked = !m_InitialExcluded.Contains(i);
				LeadChecks[i].Enabled = bCanEdit;
			}
			OK.Enabled = bCanEdit;
		}

		/// <summary>
		/// True when the leads chosen differ from the list handed in.
		/// </summary>
		public bool SettingsChanged
		{
			get
			{
				for (int i = 0; i < LeadChecks.Length; i++)
				{
					if (LeadChecks[i].Checked == m_InitialExcluded.Contains(i))
						return true;
				}
				return false;
			}
		}

		/// <summary>
		/// Replaces the content of leadsToExclude with the indexes of the leads not checked.
		/// </summary>
		public void GetSettings(ArrayList leadsToExclude)
		{
			leadsToExclude.Clear();
			for (int i = 0; i < LeadChecks.Length; i++)
			{
				if (!LeadChecks[i].Checked)
					leadsToExclude.Add(i);
			}
		}

		private void InitializeComponent()
		{
			this.OK = new System.Windows.Forms.Button();
			this.Cancel = new System.Windows.Forms.Button();
			this.SuspendLayout();
			this.LeadChecks = new System.Windows.Forms.CheckBox[LeadLabels.Length];
			for (int i = 0; i < LeadLabels.Length; i++)
			{
				this.LeadChecks[i] = new System.Windows.Forms.CheckBox();
				this.LeadChecks[i].Location = new System.Drawing.Point(16 + (i / 6) * 96, 16 + (i % 6) * 24);
				this.LeadChecks[i].Name = "LeadCheck" + i;
				this.LeadChecks[i].Size = new System.Drawing.Size(80, 20);
				this.LeadChecks[i].Text = LeadLabels[i];
				this.Controls.Add(this.LeadChecks[i]);
			}
			// OK
			this.OK.DialogResult = System.Windows.Forms.DialogResult.OK;
			this.OK.Location = new System.Drawing.Point(16, 168);
			this.OK.Name = "OK";
			this.OK.Size = new System.Drawing.Size(80, 24);
			this.OK.Text = "OK";
			// Cancel
			this.Cancel.DialogResult = System.Windows.Forms.DialogResult.Cancel;
			this.Cancel.Location = new System.Drawing.Point(112, 168);
			this.Cancel.Name = "Cancel";
			this.Cancel.Size = new System.Drawing.Size(80, 24);
			this.Cancel.Text = "Cancel";
			// SelectStLeadsForm
			this.AcceptButton = this.OK;
			this.CancelButton = this.Cancel;
			this.ClientSize = new System.Drawing.Size(208, 204);
			this.Controls.Add(this.OK);
			this.Controls.Add(this.Cancel);
			this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
			this.MaximizeBox = false;
			this.MinimizeBox = false;
			this.Name = "SelectStLeadsForm";
			this.ShowInTaskbar = false;
			this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
			this.Text = "ST Leads";
			this.ResumeLayout(false);
		}
	}
}
