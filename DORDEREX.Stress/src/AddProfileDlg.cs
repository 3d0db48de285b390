using System;
using System.Collections;
using System.Drawing;
using System.Windows.Forms;

namespace DORDEREX.Stress
{
	/// <summary>
	/// Asks for the name of a new profile made from a copy of the selected one. The name must be
	/// given and not in use by another profile.
	/// </summary>
	internal class AddProfileDlg : System.Windows.Forms.Form
	{
		private Hashtable m_Profiles;
		private System.Windows.Forms.Label label1;
		private System.Windows.Forms.Label CopyOfLabel;
		private System.Windows.Forms.TextBox NameText;
		private System.Windows.Forms.Button OK;
		private System.Windows.Forms.Button Cancel;

		public AddProfileDlg(Hashtable profiles, StressProfile copyOf)
		{
			InitializeComponent();
			m_Profiles = profiles;
			CopyOfLabel.Text = copyOf == null ? "" : copyOf.strProfileName;
		}

		/// <summary>
		/// The new profile's name, as entered.
		/// </summary>
		public string ProfileName()
		{
			return NameText.Text.Trim();
		}

		private void InitializeComponent()
		{
			this.label1 = new System.Windows.Forms.Label();
			this.CopyOfLabel = new System.Windows.Forms.Label();
			this.NameText = new System.Windows.Forms.TextBox();
			this.OK = new System.Windows.Forms.Button();
			this.Cancel = new System.Windows.Forms.Button();
			this.SuspendLayout();
			// CopyOfLabel
			this.CopyOfLabel.Location = new System.Drawing.Point(16, 12);
			this.CopyOfLabel.Name = "CopyOfLabel";
			this.CopyOfLabel.Size = new System.Drawing.Size(288, 16);
			// label1
			this.label1.Location = new System.Drawing.Point(16, 40);
			this.label1.Name = "label1";
			this.label1.Size = new System.Drawing.Size(80, 16);
			this.label1.Text = "Profile name";
			// NameText
			this.NameText.Location = new System.Drawing.Point(104, 40);
			this.NameText.Name = "NameText";
			this.NameText.Size = new System.Drawing.Size(200, 20);
			this.NameText.TabIndex = 1;
			// OK
			this.OK.Location = new System.Drawing.Point(136, 76);
			this.OK.Name = "OK";
			this.OK.Size = new System.Drawing.Size(80, 24);
			this.OK.TabIndex = 2;
			this.OK.Text = "OK";
			this.OK.Click += new System.EventHandler(this.OK_Click);
			// Cancel
			this.Cancel.DialogResult = System.Windows.Forms.DialogResult.Cancel;
			this.Cancel.Location = new System.Drawing.Point(224, 76);
			this.Cancel.Name = "Cancel";
			this.Cancel.Size = new System.Drawing.Size(80, 24);
			this.Cancel.TabIndex = 3;
			this.Cancel.Text = "Cancel";
			// AddProfileDlg
			this.AcceptButton = this.OK;
			this.CancelButton = this.Cancel;
			this.ClientSize = new System.Drawing.Size(320, 112);
			this.Controls.Add(this.CopyOfLabel);
			this.Controls.Add(this.label1);
			this.Controls.Add(this.NameText);
			this.Controls.Add(this.OK);
			this.Controls.Add(this.Cancel);
			this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
			this.MaximizeBox = false;
			this.MinimizeBox = false;
			this.Name = "AddProfileDlg";
			this.ShowInTaskbar = false;
			this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
			this.Text = "Add Profile";
			this.ResumeLayout(false);
		}

		private void OK_Click(object sender, System.EventArgs e)
		{
			string strName = ProfileName();
			if (strName.Length == 0)
			{
				GenFunc.ShowErrorMessage("ProfileNameBlank");
				NameText.Focus();
				return;
			}
			if (m_Profiles.ContainsKey(strName))
			{
				GenFunc.ShowErrorMessage("ProfileNameInUse");
				NameText.SelectAll();
				NameText.Focus();
				return;
			}
			this.DialogResult = DialogResult.OK;
			this.Close();
		}
	}
}
