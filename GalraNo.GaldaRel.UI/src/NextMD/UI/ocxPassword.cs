using System;
using System.Drawing;
using System.Windows.Forms;

namespace GalraNo.NextMD.UI
{
    /// <summary>
    /// The wizard's password page: the configuration password now set, and a new one where the user
    /// changes it. Each edit is reported through evtDataChanged so that the wizard enables Next.
    /// </summary>
    public class ocxPassword : UserControl
    {
        public DataChangedEvent evtDataChanged;

        private readonly TextBox txtPassword = new TextBox { UseSystemPasswordChar = true };
        private readonly TextBox txtNewPassword = new TextBox { UseSystemPasswordChar = true };

        public ocxPassword()
        {
            Controls.Add(new Label { Text = "Configuration password:", Location = new Point(10, 12), AutoSize = true });
            txtPassword.SetBounds(10, 32, 220, 20);
            Controls.Add(txtPassword);
            Controls.Add(new Label { Text = "New password (at least 8 characters, blank to keep it):", Location = new Point(10, 64), AutoSize = true });
            txtNewPassword.SetBounds(10, 84, 220, 20);
            Controls.Add(txtNewPassword);
            txtPassword.TextChanged += OnTextChanged;
            txtNewPassword.TextChanged += OnTextChanged;
        }

        public string Password
        {
            get { return txtPassword.Text; }
        }

        public string NewPassword
        {
            get { return txtNewPassword.Text; }
        }

        /// <summary>Clears both entries.</summary>
        public void SetupControl()
        {
            txtPassword.Text = string.Empty;
            txtNewPassword.Text = string.Empty;
        }

        private void OnTextChanged(object sender, EventArgs e)
        {
            if (evtDataChanged != null) evtDataChanged(this);
        }
    }
}
