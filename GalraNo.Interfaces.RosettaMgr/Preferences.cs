using System;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;

namespace GalraNo.Interfaces.RosettaMgr
{
    /// <summary>
    /// The service's configuration options: the log archive folder and the agents of the
    /// configuration file (the Rosetta agents, or the FTP agents where rosettaService is false).
    /// Agents named in the exclude list (the running ones) are shown locked. OK writes the file.
    /// </summary>
    public class Preferences : Form
    {
        private readonly ConfigManager config = new ConfigManager();
        private readonly TextBox textArchive = new TextBox();
        private readonly ListView listAgents = new ListView();
        private readonly Button buttonOk = new Button();
        private readonly Button buttonCancel = new Button();

        public Preferences(string[] agentExcludeList)
            : this(agentExcludeList, true)
        {
        }

        public Preferences(string[] agentExcludeList, bool rosettaService)
        {
            Text = rosettaService ? "Configuration Options" : "FTP Configuration Options";
            FormBorderStyle = FormBorderStyle.FixedDialog;
            MaximizeBox = false;
            MinimizeBox = false;
            StartPosition = FormStartPosition.CenterParent;
            ClientSize = new Size(420, 300);

            Controls.Add(new Label { Text = "Log archive folder:", Location = new Point(12, 15), AutoSize = true });
            textArchive.Location = new Point(130, 12);
            textArchive.Width = 278;
            Controls.Add(textArchive);

            listAgents.View = View.Details;
            listAgents.FullRowSelect = true;
            listAgents.Columns.Add("Agent", 250);
            listAgents.Columns.Add("State", 120);
            listAgents.Location = new Point(12, 44);
            listAgents.Size = new Size(396, 210);
            Controls.Add(listAgents);

            buttonOk.Text = "OK";
            buttonOk.Location = new Point(252, 264);
            buttonOk.Click += OnOk;
            buttonCancel.Text = "Cancel";
            buttonCancel.DialogResult = DialogResult.Cancel;
            buttonCancel.Location = new Point(334, 264);
            Controls.Add(buttonOk);
            Controls.Add(buttonCancel);
            AcceptButton = buttonOk;
            CancelButton = buttonCancel;

            string[] excluded = agentExcludeList ?? new string[0];
            if (config.LoadConfig())
            {
                textArchive.Text = config.General.LogArchiveDirectory ?? string.Empty;
                var names = rosettaService ? config.Agents.Select(a => a.Name) : config.FTPConfiguration.Options.Select(o => o.AgentName);
                foreach (string name in names)
                {
                    bool locked = excluded.Contains(name, StringComparer.OrdinalIgnoreCase);
                    listAgents.Items.Add(new ListViewItem(new[] { name, locked ? "Running (locked)" : string.Empty }) { ForeColor = locked ? SystemColors.GrayText : SystemColors.WindowText });
                }
            }
            else
            {
                textArchive.Enabled = false;
                buttonOk.Enabled = false;
            }
        }

        private void OnOk(object sender, EventArgs e)
        {
            config.General.SetLogArchiveDirectory(string.IsNullOrEmpty(textArchive.Text) ? null : textArchive.Text);
            config.Save();
            DialogResult = DialogResult.OK;
        }
    }
}
