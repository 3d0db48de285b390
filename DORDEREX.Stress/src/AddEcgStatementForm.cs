using System;
using System.Collections.Specialized;
using System.Drawing;
using System.Windows.Forms;

namespace DORDEREX.Stress
{
	/// <summary>
	/// Picks an ECG interpretation statement from the quick-edit list. Typing in the quick-edit
	/// box selects the first statement that starts with the text typed, unless quick edit is
	/// turned off in the profile.
	/// </summary>
	internal class AddEcgStatementForm : System.Windows.Forms.Form
	{
		private System.Windows.Forms.TextBox QuickEditText;
		private System.Windows.Forms.ListBox StatementList;
		private System.Windows.Forms.Button OK;
		private System.Windows.Forms.Button Cancel;

		public AddEcgStatementForm(StringCollection statements, bool bDisableQuickEdit)
		{
			InitializeComponent();
			foreach (string s in statements)
			{
				StatementList.Items.Add(s);
			}
			QuickEditText.Enabled = !bDisableQuickEdit;
		}

		/// <summary>
		/// The statement chosen ("" when none).
		/// </summary>
		public string EcgStatement
		{
			get
			{
				return StatementList.SelectedItem == null ? "" : StatementList.SelectedItem.ToString();
			}
		}

		private void QuickEditText_TextChanged(object sender, System.EventArgs e)
		{
			string strTyped = QuickEditText.Text;
			if (strTyped.Length == 0)
				return;
			for (int i = 0; i < StatementList.Items.Count; i++)
			{
				if (StatementList.Items[i].ToString().StartsWith(strTyped, StringComparison.CurrentCultureIgnoreCase))
				{
					StatementList.SelectedIndex = i;
					return;
				}
			}
		}

		private void OK_Click(object sender, System.EventArgs e)
		{
			if (StatementList.SelectedItem == null)
				return;
			this.DialogResult = DialogResult.OK;
			this.Close();
		}

		private void StatementList_DoubleClick(object sender, System.EventArgs e)
		{
			OK_Click(sender, e);
		}

		private void InitializeComponent()
		{
			this.QuickEditText = new System.Windows.Forms.TextBox();
			this.StatementList = new System.Windows.Forms.ListBox();
			this.OK = new System.Windows.Forms.Button();
			this.Cancel = new System.Windows.Forms.Button();
			this.SuspendLayout();
			// QuickEditText
			this.QuickEditText.Location = new System.Drawing.Point(16, 16);
			this.QuickEditText.Name = "QuickEditText";
			this.QuickEditText.Size = new System.Drawing.Size(400, 20);
			this.QuickEditText.TextChanged += new System.EventHandler(this.QuickEditText_TextChanged);
			// StatementList
			this.StatementList.Location = new System.Drawing.Point(16, 44);
			this.StatementList.Name = "StatementList";
			this.StatementList.Size = new System.Drawing.Size(400, 264);
			this.StatementList.DoubleClick += new System.EventHandler(this.StatementList_DoubleClick);
			// OK
			this.OK.Location = new System.Drawing.Point(248, 316);
			this.OK.Name = "OK";
			this.OK.Size = new System.Drawing.Size(80, 24);
			this.OK.Text = "OK";
			this.OK.Click += new System.EventHandler(this.OK_Click);
			// Cancel
			this.Cancel.DialogResult = System.Windows.Forms.DialogResult.Cancel;
			this.Cancel.Location = new System.Drawing.Point(336, 316);
			this.Cancel.Name = "Cancel";
			this.Cancel.Size = new System.Drawing.Size(80, 24);
			this.Cancel.Text = "Cancel";
			// AddEcgStatementForm
			this.AcceptButton = this.OK;
			this.CancelButton = this.Cancel;
			this.ClientSize = new System.Drawing.Size(432, 352);
			this.Controls.Add(this.QuickEditText);
			this.Controls.Add(this.StatementList);
			this.Controls.Add(this.OK);
			this.Controls.Add(this.Cancel);
			this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
			this.MaximizeBox = false;
			this.MinimizeBox = false;
			this.Name = "AddEcgStatementForm";
			this.ShowInTaskbar = false;
			this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
			this.Text = "Add ECG Statement";
			this.ResumeLayout(false);
		}
	}
}
