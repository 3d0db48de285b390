using System;
using System.Collections.Generic;
using System.Text;
using GalraNo.Interfaces.RosettaMgr;
using GalraNo.Data.GenericProvider;
using GalraNo.Interfaces.HoldingTankMigrator;
using GalraNo.Data;
using GalraNo.Core;
using System.Windows.Forms;
using System.Drawing;
using GalraNo.Interfaces.Common;

namespace GalraNo.Interfaces.MigrationProgram
{
    public class HoldingTank : UserControl
    {
		private System.ComponentModel.IContainer components = null;
        private ListView listView1;
        private ColumnHeader columnHeader1;
        private ColumnHeader columnHeader2;
        private ColumnHeader columnHeader3;
        private ColumnHeader columnHeader4;
        private ColumnHeader columnHeader5;
        private ColumnHeader columnHeader6;
        private TextBox textBoxError;

        public int NumberofEntry
        {
            get
            {
                return listView1.CheckedItems.Count;
            }
        }

        public HoldingTank()
        {
            InitializeComponent();
        }

        public void MigrateLegacyHoldTank(MainForm.ThreadCallBack mainFormCallBack)
        {
            var legacyHoldingTdmbankManager = new List<LegacyHoldingTankManager>();
            foreach (ListViewItem li in listView1.CheckedItems)
            {
                var agent = (GalraNo.Interfaces.RosettaMgr.Agent)li.Tag;
                if (agent != null)
                {
                    var dbc = CreateDBClient(agent.Information.Database);
                    legacyHoldingTdmbankManager.Add(new LegacyHoldingTankManager(dbc));
                }
            }
            var lhtm = new LegacyMigrator(legacyHoldingTdmbankManager);
            lhtm.LegacyMigratorStart(mainFormCallBack, HoldingTankStatus);

            textBoxError.Text = string.Empty;
        }

        private bool FindItem(String dsn)
        {
            foreach (ListViewItem li in listView1.Items)
            {
                if (String.Compare (dsn, li.Text, true) == 0)
                    return true;
            }
            return false;
        }

        public void LoadConfigFile(String configFile)
        {
            ConfigManager cp = new ConfigManager(configFile);
            cp.Load();

            List<GalraNo.Interfaces.RosettaMgr.Agent> list = new List<GalraNo.Interfaces.RosettaMgr.Agent>();
            foreach (ConfigManager.AgentInformation p in cp.Agents)
                list.Add(new GalraNo.Interfaces.RosettaMgr.Agent(false, p));

            loadDbs(list);
        }

        public void loadDbs(List<GalraNo.Interfaces.RosettaMgr.Agent> agentList)
        {
            foreach (GalraNo.Interfaces.RosettaMgr.Agent agent in agentList)
            {
                if (FindItem(agent.Information.Database.DSN))
                    continue;

                ListViewItem li = new ListViewItem();
                li.Text = agent.Information.Database.DSN;
                li.Checked = true;
                li.Tag = agent;

                //load database records
                using (var dbc = CreateDBClient(agent.Information.Database))
                {
                    LegacyHoldingTankManager lhtm = new LegacyHoldingTankManager(dbc);

                    li.SubItems.Add(lhtm.DocumentIds.Count.ToString());
                    li.SubItems.Add(lhtm.LabIds.Count.ToString());
                    li.SubItems.Add(lhtm.MedicationIds.Count.ToString());
                    li.SubItems.Add(lhtm.ImageIds.Count.ToString());
                    li.SubItems.Add("Pending");
                    listView1.Items.Add(li);
                }
            }
        }

        public GalraNo.Data.DatabaseClient CreateDBClient(ConfigManager.DatabaseInfo dbInfo)
        {
            if (dbInfo == null)
                return null;

            return new GalraNo.Data.DatabaseClient(new InstanceMgr("RosettaUpgrade"), dbInfo.DSN, dbInfo.UserID, dbInfo.Password);
        }

        public void HoldingTankStatus(int i, bool status, List<string> errorLog, int documentFailures, int imageFailures, int medicationFailures, int labFailures)
        {
            if (listView1.InvokeRequired)
            {
                HoldingTankCallBack method = new HoldingTankCallBack(HoldingTankStatus);
                listView1.Invoke(method, i, status, errorLog, documentFailures, imageFailures, medicationFailures, labFailures); // calling code
                return;
            }
            listView1.CheckedItems[i].SubItems[5].Text = status == true ? "Succeeded" : String.Format("Failed: Document {0}, Lab {1}, Image {2}, Medication {3}", documentFailures, labFailures, imageFailures, medicationFailures);

            StringBuilder sb = new StringBuilder();
            foreach (String s in errorLog)
            {
                sb.Append(s + Environment.NewLine + Environment.NewLine);
            }

            textBoxError.Text = sb.ToString();
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        #region Component Designer generated code
        /// <summary> 
        /// Required method for Designer support - do not modify 
        /// the contents of this method with the code editor.
        /// </summary>
        private void InitializeComponent()
        {
            this.listView1 = new System.Windows.Forms.ListView();
            this.columnHeader1 = new System.Windows.Forms.ColumnHeader();
            this.columnHeader2 = new System.Windows.Forms.ColumnHeader();
            this.columnHeader3 = new System.Windows.Forms.ColumnHeader();
            this.columnHeader4 = new System.Windows.Forms.ColumnHeader();
            this.columnHeader5 = new System.Windows.Forms.ColumnHeader();
            this.columnHeader6 = new System.Windows.Forms.ColumnHeader();
            this.textBoxError = new System.Windows.Forms.TextBox();
            this.SuspendLayout();
            // 
            // listView1
            // 
            this.listView1.CheckBoxes = true;
            this.listView1.Columns.AddRange(new System.Windows.Forms.ColumnHeader[] {
            this.columnHeader1,
            this.columnHeader2,
            this.columnHeader3,
            this.columnHeader4,
            this.columnHeader5,
            this.columnHeader6});
            this.listView1.FullRowSelect = true;
            this.listView1.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable;
            this.listView1.Location = new System.Drawing.Point(3, 0);
            this.listView1.MultiSelect = false;
            this.listView1.Name = "listView1";
            this.listView1.Size = new System.Drawing.Size(656, 254);
            this.listView1.TabIndex = 28;
            this.listView1.UseCompatibleStateImageBehavior = false;
            this.listView1.View = System.Windows.Forms.View.Details;

            // 
            // columnHeader1
            // 
            this.columnHeader1.Text = "DSN";
            this.columnHeader1.Width = 182;
            // 
            // columnHeader2
            // 
            this.columnHeader2.Text = "Document";
            this.columnHeader2.Width = 68;
            // 
            // columnHeader3
            // 
            this.columnHeader3.Text = "Lab";
            this.columnHeader3.Width = 38;
            // 
            // columnHeader4
            // 
            this.columnHeader4.Text = "Image";
            this.columnHeader4.Width = 45;
            // 
            // columnHeader5
            // 
            this.columnHeader5.Text = "Medication";
            this.columnHeader5.Width = 67;
            // 
            // columnHeader6
            // 
            this.columnHeader6.Text = "Status";
            this.columnHeader6.Width = 282;
            // 
            // textBoxError
            // 
            this.textBoxError.Location = new System.Drawing.Point(3, 260);
            this.textBoxError.Multiline = true;
            this.textBoxError.Name = "textBoxError";
            this.textBoxError.ReadOnly = true;
            this.textBoxError.ScrollBars = System.Windows.Forms.ScrollBars.Both;
            this.textBoxError.Size = new System.Drawing.Size(656, 214);
            this.textBoxError.TabIndex = 29;
            this.textBoxError.WordWrap = false;
            // 
            // HoldingTank
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Controls.Add(this.textBoxError);
            this.Controls.Add(this.listView1);
            this.Name = "HoldingTank";
            this.Size = new System.Drawing.Size(662, 477);
            this.ResumeLayout(false);
            this.PerformLayout();

        }

        #endregion

        public delegate void HoldingTankCallBack(int i, bool status, List<string> errorLog, int documentFailures, int imageFailures, int medicationFailures, int labFailures);
    }
}
