using System;
using System.Windows.Forms;

namespace GalraNo.Erx.SureScripts.ClientConfirmation
{
    /// <summary>Asks for a data source the settings file does not list: its DSN, user name and password.</summary>
    public class frmDSN : Form
    {
        private readonly TextBox txtDSN = new TextBox();
        private readonly TextBox txtUserName = new TextBox();
        private readonly TextBox txtPassword = new TextBox();
        private readonly Button cmdOK = new Button();
        private readonly Button cmdCancel = new Button();

        public frmDSN()
        {
            Text = "Add DSN";
            FormBorderStyle = FormBorderStyle.FixedDialog;
            MaximizeBox = false;
            MinimizeBox = false;
            StartPosition = FormStartPosition.CenterParent;
            ClientSize = new System.Drawing.Size(260, 130);

            AddField("DSN", txtDSN, 10);
            AddField("User", txtUserName, 38);
            AddField("Password", txtPassword, 66);
            txtPassword.UseSystemPasswordChar = true;

            cmdOK.Text = "OK";
            cmdOK.SetBounds(94, 96, 75, 23);
            cmdOK.Click += cmdOK_Click;
            cmdCancel.Text = "Cancel";
            cmdCancel.SetBounds(175, 96, 75, 23);
            cmdCancel.DialogResult = DialogResult.Cancel;
            Controls.Add(cmdOK);
            Controls.Add(cmdCancel);
            AcceptButton = cmdOK;
            CancelButton = cmdCancel;
        }

        private void AddField(string caption, TextBox box, int top)
        {
            var label = new Label { Text = caption, AutoSize = true };
            label.SetBounds(10, top + 3, 70, 20);
            box.SetBounds(85, top, 165, 20);
            Controls.Add(label);
            Controls.Add(box);
        }

        private void cmdOK_Click(object sender, EventArgs e)
        {
            // A DSN is needed; user and password may stay empty.
            if (txtDSN.Text.Trim().Length == 0)
            {
                MessageBox.Show("DSN is required.");
                txtDSN.Focus();
                return;
            }
            DialogResult = DialogResult.OK;
        }

        /// <summary>The data source entered, not yet confirmed.</summary>
        public DSNEntry GetDSN()
        {
            return new DSNEntry { DSN = txtDSN.Text.Trim(), UserName = txtUserName.Text, Password = txtPassword.Text };
        }
    }
}
