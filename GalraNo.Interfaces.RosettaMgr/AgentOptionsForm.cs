using System;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;

namespace GalraNo.Interfaces.RosettaMgr
{
    /// <summary>
    /// One agent's options from the configuration file, as name and value rows. A running agent's
    /// options are only shown; a stopped agent's are edited, and OK writes them back (IsUpdated).
    /// </summary>
    public class AgentOptionsForm : Form
    {
        private readonly ConfigManager config = new ConfigManager();
        private readonly ConfigManager.AgentInformation agent;
        private readonly DataGridView grid = new DataGridView();
        private readonly Button buttonOk = new Button();
        private readonly Button buttonCancel = new Button();

        public AgentOptionsForm(string agentName, bool isRunning)
        {
            Text = "Agent Options - " + agentName;
            StartPosition = FormStartPosition.CenterParent;
            ClientSize = new Size(460, 320);

            grid.Location = new Point(12, 12);
            grid.Size = new Size(436, 266);
            grid.AllowUserToAddRows = false;
            grid.AllowUserToDeleteRows = false;
            grid.RowHeadersVisible = false;
            grid.Columns.Add("Option", "Option");
            grid.Columns.Add("Value", "Value");
            grid.Columns[0].ReadOnly = true;
            grid.Columns[0].Width = 180;
            grid.Columns[1].AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill;
            Controls.Add(grid);

            buttonOk.Text = "OK";
            buttonOk.Location = new Point(292, 286);
            buttonOk.Click += OnOk;
            buttonCancel.Text = "Cancel";
            buttonCancel.DialogResult = DialogResult.Cancel;
            buttonCancel.Location = new Point(374, 286);
            Controls.Add(buttonOk);
            Controls.Add(buttonCancel);
            CancelButton = buttonCancel;

            if (config.LoadConfig())
            {
                agent = config.Agents.FirstOrDefault(a => string.Equals(a.Name, agentName, StringComparison.OrdinalIgnoreCase));
            }
            if (agent != null)
            {
                foreach (string name in agent.Options.Names.ToList())
                {
                    grid.Rows.Add(name, agent.Options.OptionValue(name));
                }
            }
            grid.ReadOnly = isRunning || agent == null;
            buttonOk.Enabled = !grid.ReadOnly;
        }

        /// <summary>True once the options were written back.</summary>
        public bool IsUpdated { get; private set; }

        private void OnOk(object sender, EventArgs e)
        {
            grid.EndEdit();
            foreach (DataGridViewRow row in grid.Rows)
            {
                agent.Options[(string)row.Cells[0].Value] = row.Cells[1].Value as string ?? string.Empty;
            }
            config.Save();
            IsUpdated = true;
            DialogResult = DialogResult.OK;
        }
    }
}
