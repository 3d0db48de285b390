using System;
using System.Drawing;
using System.Windows.Forms;

namespace DORDEREX.Stress
{
	/// <summary>
	/// Tells the user that the stress test's hardware security key was not found; the test does
	/// not start.
	/// </summary>
	internal class SecurityKeyForm : System.Windows.Forms.Form
	{
		private System.Windows.Forms.Label MessageLabel;
		private System.Windows.Forms.Button OK;

		public SecurityKeyForm()
		{
			InitializeComponent();
		}

		private void InitializeComponent()
		{
			this.MessageLabel = new System.Windows.Forms.Label();
			this.OK = new System.Windows.Forms.Button();
			this.SuspendLayout();
			// MessageLabel
			this.MessageLabel.Location = new System.Drawing.Point(16, 16);
			this.MessageLabel.Name = "MessageLabel";
			this.MessageLabel.Size = new System.Drawing.Size(296, 48);
			this.MessageLabel.Text = "The stress test security key is not installed. Install the key and start the test again.";
			// OK
			this.OK.DialogResult = System.Windows.Forms.DialogResult.OK;
			this.OK.Location = new System.Drawing.Point(124, 76);
			this.OK.Name = "OK";
			this.OK.Size = new System.Drawing.Size(80, 24);
			this.OK.Text = "OK";
			// SecurityKeyForm
			this.AcceptButton = this.OK;
			this.ClientSize = new System.Drawing.Size(328, 112);
			this.Controls.Add(this.MessageLabel);
			this.Controls.Add(this.OK);
			this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
			this.MaximizeBox = false;
			this.MinimizeBox = false;
			this.Name = "SecurityKeyForm";
			this.ShowInTaskbar = false;
			this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
			this.Text = "Security Key";
			this.ResumeLayout(false);
		}
	}
}
