using System;
using System.Windows.Forms;

namespace GalraNo.Interfaces.MigrationProgram
{
    /// <summary>
    /// The upgrade wizard: the first screen chooses agent upgrade (configuration files, then the
    /// agent list) or agent XML upgrade; Start runs the chosen step, whose worker reports back
    /// through ThreadCallBack (-1 when it ends).
    /// </summary>
    public class MainForm : Form
    {
        public delegate void ThreadCallBack(int i);

        private readonly Panel screenPanel = new Panel();
        private readonly ToolStrip toolStrip = new ToolStrip();
        private readonly ToolStripButton buttonAdd = new ToolStripButton("Add");
        private readonly ToolStripButton buttonDelete = new ToolStripButton("Delete");
        private readonly ToolStripButton buttonNext = new ToolStripButton("Next");
        private readonly ToolStripButton buttonStart = new ToolStripButton("Start");
        private readonly ToolStripButton buttonCancel = new ToolStripButton("Cancel");
        private readonly FirstScreen firstScreen = new FirstScreen();
        private readonly ConfigFile configFile = new ConfigFile();
        private readonly Migration migration = new Migration();
        private XMLUpgrade xmlUpgrade;

        public MainForm()
        {
            Text = "Rosetta Upgrade Program";
            ClientSize = new System.Drawing.Size(658, 509);
            screenPanel.Dock = DockStyle.Fill;
            toolStrip.Renderer = new CustomToolStripRenderer();
            toolStrip.Items.AddRange(new ToolStripItem[] { buttonAdd, buttonDelete, buttonNext, buttonStart, buttonCancel });
            buttonAdd.Click += (s, e) => configFile.AddConfigFile();
            buttonDelete.Click += (s, e) => configFile.DeleteConfigFile();
            buttonNext.Click += Next_Click;
            buttonStart.Click += Start_Click;
            buttonCancel.Click += (s, e) => migration.Cancel();
            Controls.Add(screenPanel);
            Controls.Add(toolStrip);
            Show(firstScreen);
        }

        /// <summary>Enables Start while the agent list has checked agents.</summary>
        public void SetStartButton(bool enabled)
        {
            buttonStart.Enabled = enabled;
        }

        private void Show(Control screen)
        {
            screenPanel.Controls.Clear();
            screen.Dock = DockStyle.Fill;
            screenPanel.Controls.Add(screen);
            buttonAdd.Visible = buttonDelete.Visible = screen == configFile;
            buttonNext.Enabled = screen == firstScreen || screen == configFile;
            buttonStart.Enabled = screen == xmlUpgrade || (screen == migration && migration.AgentCount > 0);
            buttonCancel.Enabled = false;
        }

        private void Next_Click(object sender, EventArgs e)
        {
            if (screenPanel.Controls.Contains(configFile))
            {
                configFile.MergeConfigFile();
                migration.LoadAgentList(configFile.ConfigMgr);
                Show(migration);
            }
            else if (firstScreen.radioButtonAgent.Checked)
            {
                Show(configFile);
            }
            else if (firstScreen.radioButtonXML.Checked)
            {
                OpenFileDialog open = new OpenFileDialog();
                open.Filter = "XML files (*.xml)|*.xml|All files (*.*)|*.*";
                if (open.ShowDialog() != DialogResult.OK) return;
                xmlUpgrade = new XMLUpgrade();
                xmlUpgrade.LoadAgents(open.FileName);
                Show(xmlUpgrade);
            }
        }

        private void Start_Click(object sender, EventArgs e)
        {
            if (screenPanel.Controls.Contains(migration))
            {
                buttonStart.Enabled = false;
                buttonCancel.Enabled = true;
                migration.Start(MigrationCallBack);
            }
            else if (xmlUpgrade != null && screenPanel.Controls.Contains(xmlUpgrade))
            {
                SaveFileDialog save = new SaveFileDialog();
                save.Filter = "XML files (*.xml)|*.xml";
                if (save.ShowDialog() == DialogResult.OK) xmlUpgrade.ExportXml(save.FileName);
            }
        }

        private void MigrationCallBack(int i)
        {
            if (i != -1) return;
            BeginInvoke((MethodInvoker)delegate
            {
                buttonCancel.Enabled = false;
                buttonStart.Enabled = migration.AgentCount > 0;
            });
        }
    }
}
