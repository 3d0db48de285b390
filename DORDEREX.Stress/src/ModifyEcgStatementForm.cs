using System;
using System.Drawing;
using System.Windows.Forms;

namespace DORDEREX.Stress
{
	/// <summary>
	/// Edits the text of one ECG interpretation statement.
	/// </summary>
	internal class ModifyEcgStatementForm : System.Windows.Forms.Form
	{
		private System.Windows.Forms.TextBox StatementText;
		private System.Windows.Forms.Button OK;
		private System.Windows.Forms.Button Cancel;

		public ModifyEcgStatementForm()
		{
			InitializeComponent();
		}

		public string EcgStatement
		{
			get
			{
				return StatementText.Text;
			}
			set
			{
				StatementText.Text = value;
			}
		}

		private void InitializeComponent()
		{
			this.StatementText = new System.Windows.Forms.TextBox();
			this.OK = new System.Windows.Forms.Button();
			this.Cancel = new System.Windows.Forms.Button();
			this.SuspendLayout();
			// StatementText
			this.StatementText.Location = new System.Drawing.Point(16, 16);
			this.StatementText.Name = "StatementText";
			this.StatementText.Size = new System.Drawing.Size(400, 20);
			// OK
			this.OK.DialogResult = System.Windows.Forms.DialogResult.OK;
			this.OK.Location = new System.Drawing.Point(248, 48);
			this.OK.Name = "OK";
			this.OK.Size = new System.Drawing.Size(80, 24);
			this.OK.Text = "OK";
			// Cancel
			this.Cancel.DialogResult = System.Windows.Forms.DialogResult.Cancel;
			this.Cancel.Location = new System.Drawing.Point(336, 48);
			this.Cancel.Name = "Cancel";
			this.Cancel.Size = new System.Drawing.Size(80, 24);
			this.Cancel.Text = "Cancel";
			// ModifyEcgStatementForm
			this.AcceptButton = this.OK;
			this.CancelButton = this.Cancel;
			this.ClientSize = new System.Drawing.Size(432, 84);
			this.Controls.Add(this.StatementText);
			this.Controls.Add(this.OK);
			this.Controls.Add(this.Cancel);
			this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
			this.MaximizeBox = false;
			this.MinimizeBox = false;
			this.Name = "ModifyEcgStatementForm";
			this.ShowInTaskbar = false;
			this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
			this.Text = "Modify ECG Statement";
			this.ResumeLayout(false);
		}
	}
}
