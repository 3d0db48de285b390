/*
 * Manages a list of configuration file paths and merges them into one target configuration. The
 * user adds paths through a file dialog, or LoadCurrentConfigFile seeds one from the current
 * directory. MergeConfigFile loads each listed file that has not been merged yet. It merges that
 * file into a ConfigManager for the config next to the running assembly, marks the row through its
 * Tag, and renames the source file. It then saves the target once. Clear drops the target and the
 * Tag markers so the next merge processes every row again.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using GalraNo.Interfaces.RosettaMgr;
using System.IO;
using System.Reflection;
using System.Resources;
using GalraNo.Data.GenericProvider;

namespace GalraNo.Interfaces.MigrationProgram
{
    public class ConfigFile : UserControl
    {
        /// <summary>
        /// Merge target. It stays null until ConfigMgr assigns it or MergeConfigFile creates it,
        /// and Clear sets it back to null.
        /// </summary>
        private ConfigManager configManager = null;

        /// <summary>
        /// Set only when MergeConfigFile creates the target itself, so it stays empty if the caller
        /// supplied a manager through ConfigMgr.
        /// </summary>
        String configFilePath = String.Empty;
        private System.ComponentModel.IContainer components;
        private ListView listView1;
        private ColumnHeader columnHeader1;

        public String ConfigFilePath
        {
            get
            {
                return configFilePath;
            }
        }

        public ConfigManager ConfigMgr
        {
            get
            {
                return configManager;
            }
            set
            {
                configManager = value;
            }
        }

        /// <summary>
        /// Counts every listed row, merged or not.
        /// </summary>
        public int ConfigFileCount
        {
            get
            {
                return listView1.Items.Count;
            }
        }

	
		public ConfigFile()
        {
            InitializeComponent();
        }

        /// <summary>
        /// The dialog starts in the process's current directory.
        /// </summary>
        public void AddConfigFile()
        {
            OpenFileDialog op = new OpenFileDialog();
            op.InitialDirectory = ".";
            op.Filter = "config file|RosettaMgr.Exe.Config|All files (*.*)|*.*"; 



            if (op.ShowDialog() == DialogResult.OK)
            {
                // FindItemWithText matches by text prefix, so the second check confirms the found
                // row is exactly this path. Searching for "C:\x.Config" can return a row
                // "C:\x.Config.old", and that row does not block the add.
                if (listView1.FindItemWithText(op.FileName) != null
                    && listView1.FindItemWithText(op.FileName).Text == op.FileName)
                {
                    MessageBox.Show("Configuration file is aready added.");
                    return;
                }

                listView1.Items.Add(new ListViewItem(op.FileName));
            }
        }

        /// <summary>
        /// Only removes rows from the list; files on disk are not touched. The confirmation appears
        /// only when something is selected, and answering No keeps every row.
        /// </summary>
        public void DeleteConfigFile()
        {
            if (listView1.SelectedItems.Count > 0)
            {
                DialogResult result = MessageBox.Show("Do you want to delete the configuration file?",
                    "Rosetta Upgrade Program",
                    MessageBoxButtons.YesNo);
                if (result == DialogResult.No)
                {
                    return;
                }
            }

            foreach (ListViewItem li in listView1.SelectedItems)
            {
                listView1.Items.Remove(li);
            }
        }

        /// <summary>
        /// Rows whose Tag is non-null were merged by an earlier call and are skipped, so calling
        /// this again does not merge a file twice. On any exception the loop shows a message and
        /// returns before Save. Rows merged earlier in the same call keep their "merged" Tag, but
        /// the target is not saved.
        /// </summary>
        public void MergeConfigFile()
        {
            for (int i = 0; i < listView1.Items.Count; i++)
            {
               
                try
                {
                    if (listView1.Items[i].Tag != null)
                        continue;

                    if (configManager == null)
                    {
                        // The target lives beside the executing assembly, not in the current
                        // directory that LoadCurrentConfigFile uses.
                        configFilePath = Path.GetDirectoryName(Assembly.GetExecutingAssembly().Location) + @"\RosettaMgr.Exe.Config";
                        configManager = new ConfigManager(configFilePath);
                    }

                    ConfigManager sourceConfig = new ConfigManager(listView1.Items[i].Text);
                    sourceConfig.Load();

                    configManager.Merge(sourceConfig);
                   
                    // The row is marked before the rename and log move, so a failure in those
                    // steps still leaves it counted as merged.
                    listView1.Items[i].Tag = "merged";

                    //rename the configuration file
                    String newFile = listView1.Items[i].Text + "55_" + DateTime.Now.Ticks.ToString();
                    // The source is renamed by appending "55_" and the current tick count, for
                    // example "x.Config" becomes "x.Config55_<ticks>". This keeps a later add or
                    // LoadCurrentConfigFile from picking up the same file again.
                    if (File.Exists(listView1.Items[i].Text))
                    {
                        File.Move(listView1.Items[i].Text, newFile);
                    }

                    // Backup logs are moved only when the source sits in another folder, since the
                    // archive folder is under the assembly's own directory.
                    if (Path.GetDirectoryName(listView1.Items[i].Text) !=
                        Path.GetDirectoryName(Assembly.GetExecutingAssembly().Location))
                    {
                        MoveLogBackupFile(Path.GetDirectoryName(listView1.Items[i].Text));
                    }
                }
                catch (Exception e)
                {
                    MessageBox.Show(String.Format("Failed to load configuration file ({0}) : {1} ", listView1.Items[i].Text, e.Message));
                    return;
                }
            }

            // A single save covers all rows merged in this call. It is skipped when no target
            // exists, for example with an empty list and no ConfigMgr assigned.
            if (configManager != null)
                configManager.Save();
        }

        /// <summary>
        /// Moves every file from &lt;oldDirectory&gt;\LogFiles\LogBak into the archive folder under
        /// the assembly directory, then removes the emptied LogBak folder. Errors are shown and
        /// swallowed, so the merge loop carries on.
        /// </summary>
        private void MoveLogBackupFile(String oldDirectory)
        {
            String oldDirectoryPath = oldDirectory + @"\LogFiles\LogBak";
            String newDirectoryPath = Path.GetDirectoryName(Assembly.GetExecutingAssembly().Location) +
                    @"\LogFiles\LogArchive ";

            try
            {
                if (Directory.Exists(oldDirectoryPath))
                {
                    if (!Directory.Exists(newDirectoryPath))
                    {
                        Directory.CreateDirectory(newDirectoryPath);
                    }

                    foreach (String dir in Directory.GetFiles(oldDirectoryPath))
                    {
                        if (File.Exists(dir))
                        {
                            String fileName = newDirectoryPath + @"\" + Path.GetFileName(dir);
                            int i = 0;
                            // On a name clash a counter suffix is added: if "a.log" exists it
                            // tries "a.log.1", then "a.log.2", and so on until one is free.
                            while (File.Exists(fileName))
                            {
                                i++;
                                fileName = newDirectoryPath + @"\" + Path.GetFileName(dir) + "." + i.ToString();
                            }

                            File.Move(dir, fileName);
                        }
                    }

                    // Non-recursive delete; if LogBak still holds a subfolder this throws and
                    // lands in the catch.
                    Directory.Delete(oldDirectoryPath);
                }
            }
            catch (Exception e)
            {
                MessageBox.Show("Unable to move backup log file: " + e.Message);
            }
        }

        /// <summary>
        /// Saves whatever state the current target holds; it does nothing before a target exists.
        /// </summary>
        public void ChangeAgentClass()
        {
            if (configManager == null)
                return;

            configManager.Save();
        }

        /// <summary>
        /// Seeds the list only when it is empty and the config file exists in the current
        /// directory.
        /// </summary>
        public void LoadCurrentConfigFile()
        {
            if (listView1.Items.Count == 0 && File.Exists(Directory.GetCurrentDirectory () + @"\RosettaMgr.Exe.Config"))
            {
                listView1.Items.Add(new ListViewItem(Directory.GetCurrentDirectory() + @"\RosettaMgr.Exe.Config"));
            }
            
        }


        /// <summary>
        /// The listed paths stay, but their markers are cleared and the next merge builds or takes
        /// a fresh target.
        /// </summary>
        public void Clear()
        {
            configManager = null;
            for (int i = 0; i < listView1.Items.Count; i++)
            {
                listView1.Items[i].Tag = null;
            }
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
            this.SuspendLayout();
            // 
            // listView1
            // 
            this.listView1.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom)
                        | System.Windows.Forms.AnchorStyles.Left)
                        | System.Windows.Forms.AnchorStyles.Right)));
            this.listView1.Columns.AddRange(new System.Windows.Forms.ColumnHeader[] {
            this.columnHeader1});
            this.listView1.FullRowSelect = true;
            this.listView1.Location = new System.Drawing.Point(0, 0);
            this.listView1.Name = "listView1";
            this.listView1.Size = new System.Drawing.Size(616, 463);
            this.listView1.TabIndex = 8;
            this.listView1.UseCompatibleStateImageBehavior = false;
            this.listView1.View = System.Windows.Forms.View.Details;
            // 
            // columnHeader1
            // 
            this.columnHeader1.Text = "Configuration File Location";
            this.columnHeader1.Width = 595;
            // 
            // ConfigFile
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Controls.Add(this.listView1);
            this.Name = "ConfigFile";
            this.Size = new System.Drawing.Size(616, 472);
            this.ResumeLayout(false);

        }

        #endregion
    }
}
