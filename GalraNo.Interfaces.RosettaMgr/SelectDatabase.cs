using System;
using System.Collections.ObjectModel;
using System.Drawing;
using System.Windows.Forms;

namespace GalraNo.Interfaces.RosettaMgr
{
    /// <summary>
    /// Asks for the interface database: an ODBC DSN (one of DSNFilter where it is set, else typed
    /// in) with its user and password. Database holds the choice after OK.
    /// </summary>
    public class SelectDatabase : Form
    {
        private readonly ComboBox comboDsn = new ComboBox();
        private readonly TextBox textUser = new TextBox();
        private readonly TextBox textPassword = new TextBox();
        private readonly Button buttonOk = new Button();
        private readonly Button buttonCancel = new Button();
        private ReadOnlyCollection<string> dsnFilter;

        public SelectDatabase()
        {
            Text = "Select Database";
            FormBorderStyle = FormBorderStyle.FixedDialog;
            MaximizeBox = false;
            MinimizeBox = false;
            StartPosition = FormStartPosition.Manual;
            ClientSize = new Size(320, 140);

            AddRow("DSN:", comboDsn, 12);
            AddRow("User:", textUser, 42);
            AddRow("Password:", textPassword, 72);
            textPassword.UseSystemPasswordChar = true;

            buttonOk.Text = "OK";
            buttonOk.Location = new Point(152, 104);
            buttonOk.Click += OnOk;
            buttonCancel.Text = "Cancel";
            buttonCancel.DialogResult = DialogResult.Cancel;
            buttonCancel.Location = new Point(234, 104);
            Controls.Add(buttonOk);
            Controls.Add(buttonCancel);
            AcceptButton = buttonOk;
            CancelButton = buttonCancel;
        }

        /// <summary>The DSNs to choose from; the DSN can only be picked from them.</summary>
        public ReadOnlyCollection<string> DSNFilter
        {
            get { return dsnFilter; }
            set
            {
                dsnFilter = value;
                comboDsn.Items.Clear();
                if (value != null)
                {
                    foreach (string dsn in value)
                    {
                        comboDsn.Items.Add(dsn);
                    }
                }
                comboDsn.DropDownStyle = value != null && value.Count > 0 ? ComboBoxStyle.DropDownList : ComboBoxStyle.DropDown;
                if (comboDsn.Items.Count > 0)
                {
                    comboDsn.SelectedIndex = 0;
                }
            }
        }

        /// <summary>The database chosen, or null before OK.</summary>
        public ConfigManager.DatabaseInfo Database { get; private set; }

        private void AddRow(string caption, Control box, int top)
        {
            Controls.Add(new Label { Text = caption, Location = new Point(12, top + 3), AutoSize = true });
            box.Location = new Point(90, top);
            box.Width = 218;
            Controls.Add(box);
        }

        private void OnOk(object sender, EventArgs e)
        {
            string dsn = comboDsn.Text.Trim();
            if (dsn.Length == 0)
            {
                MessageBox.Show(this, "Choose a DSN.", Text, MessageBoxButtons.OK, MessageBoxIcon.Warning);
                return;
            }
            Database = new ConfigManager.DatabaseInfo(dsn, textUser.Text, textPassword.Text, string.Empty, string.Empty);
            DialogResult = DialogResult.OK;
        }
    }
}
