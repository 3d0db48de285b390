namespace GalraNo.Interfaces.AgentsConfigUpgrade.WorkUnits
{
    using System;
    using System.Collections.Generic;
    using System.Collections.ObjectModel;
    using System.Drawing;
    using System.IO;
    using System.Linq;
    using System.Text;
    using System.Windows.Forms;
    using System.Xml;
    using System.Xml.Linq;
    using System.Xml.XPath;
    using GalraNo.Hie.Configuration;
    using GalraNo.Hie.Configuration.Versioning;
    using GalraNo.Interfaces.RosettaMgr;

    /// <summary>
    /// Runs the single-database conversion against the configuration file named by ConfigFilePath,
    /// then reports the result as an UpgradeActivity stamped with start and end times.
    /// </summary>
    public class WorkUnit0001 : IWorkUnit
    {
        #region Public methods

        /// <summary>
        /// This is a required method which executes the work unit logic against the xml contents.
        /// </summary>
        /// <param name="xDocument">Xml contents to process.</param>
        /// <returns>Result of the work unit execution.</returns>
        public UpgradeActivity ExecuteWorkUnit(XDocument xDocument)
        {
            // Create the start date for the return value of this work unit
            DateTime upgradeStartDate = DateTime.Now;

            // Default value
            string activity = string.Empty;
            string newActivity = string.Empty;

            // Any exception from loading, dialogs or saving is turned into a Bad result carrying
            // only the exception message.
            try
            {
                // Access the RosettaMgr configuration file.
                ConfigManager configMgr = new ConfigManager(ConfigFilePath.Instance.FilePath);

                // Open and load.
                configMgr.Load();

                // Do the upgrade.
                DoDbConfigUpgrade(
                    ref xDocument,
                    ref activity,
                    configMgr);

                // Cancellation is detected only by this text in the activity string, so the
                // message set in DoDbConfigUpgrade and this check must stay in step.
                if (activity.IndexOf("User cancelled") != -1)
                {
                    // Return the results and set the activity indicator to indicate that the upgrade was canceled.
                    return new UpgradeActivity(ActivityIndicator.Cancelled, 0, activity)
                    {
                        DateStarted = upgradeStartDate,
                        DateEnded = DateTime.Now
                    };
                }

                // newActivity is never assigned here, so this appends an empty string.
                activity += newActivity;
            }
            catch (Exception ve)
            {
                // Return the results and set the activity indicator to "bad" since an exception has taken place.
                return new UpgradeActivity(ActivityIndicator.Bad, 5.8, ve.Message)
                {
                    DateStarted = upgradeStartDate,
                    DateEnded = DateTime.Now
                };
            }

            // Return the work unit results
            return new UpgradeActivity(ActivityIndicator.Success, 5.8, activity)
            {
                DateStarted = upgradeStartDate,
                DateEnded = DateTime.Now
            };
        }

        #endregion

        #region Private methods

        /// <summary>
        /// Leaves the document untouched when the configuration already names a database. Otherwise
        /// it picks one database, exports and removes agents on other databases, saves the
        /// configuration and copies the saved rosettaSection back into xDocument.
        /// </summary>
        private void DoDbConfigUpgrade(
            ref XDocument xDocument,
            ref string activity,
            ConfigManager configMgr)
        {
            StringBuilder sbLog = new StringBuilder();

            // A non-null Database means an earlier run already converted the file, so running this
            // unit again does nothing.
            if (configMgr.Database != null)
            {
                activity = string.Format(" No single database conversion needed.");
            }
            else
            {
                // If user is not planning to use existing DSN, the old info should be stored for later use in reading configuration values.
                List<string> dsns = new List<string>();
                this.GetDSNs(dsns, configMgr);

                // Exactly one distinct DSN means every agent shares it and no prompt is needed.
                // Zero or several DSNs lead to the selection dialog.
                if (dsns.Count != 1)
                {
                    // Get the single database that the Rosetta.Net.AgentsConfig.xml will subsequently contain.
                    ConfigManager.DatabaseInfo selectedDatabase = GetSelectedDatabase(dsns.AsReadOnly());
                    // Closing the dialog without choosing returns with nothing saved, and the
                    // cancel text makes the caller report a cancellation.
                    if (selectedDatabase == null)
                    {
                        activity = " User cancelled.";
                        return;
                    }

                    if (selectedDatabase != null)
                    {
                        configMgr.Database = selectedDatabase;

                        // Find agent info for all agents that do not have the current database and export it to
                        // an external file and save that XmlDocument for use when saving the document.
                        if (dsns.Count > 1)
                        {
                            // The confirmation appears only when more than one DSN exists, because
                            // only then are agents exported and deleted.
                            DialogResult dr =
                                MessageBox.Show(
                                    null,
                                    string.Format(
                                        "You have selected\n\n\t{0}\n\nas your Database. Any agent" +
                                        " that does not connect to this database will be exported" +
                                        " to an XML file and deleted from the database.\n\nClick OK" +
                                        " to proceed or click Cancel to abort.",
                                        selectedDatabase),
                                    "Confirm Database Selection",
                                    MessageBoxButtons.OKCancel,
                                    MessageBoxIcon.Question);
                            // Anything other than OK stops the run before any agent is exported or
                            // removed. The cancel text is what ExecuteWorkUnit looks for.
                            if (dr != DialogResult.OK)
                            {
                                activity = " User cancelled.";
                                return;
                            }

                            string exportFolder = this.GetExportFolderPath();
                            // If no folder is chosen, the run returns without saving. Nothing has
                            // been exported or deleted yet, but configMgr.Database is already set
                            // in memory.
                            if (string.IsNullOrEmpty(exportFolder))
                            {
                                activity = " User cancelled.";
                                return;
                            }

                            // Export and removal happen before Save so that the saved
                            // configuration no longer lists the removed agents.
                            this.ExportAgentInfo(
                                xDocument,
                                exportFolder,
                                configMgr,
                                selectedDatabase,
                                sbLog);
                        }
                    }
                }
                else
                {
                    // With one DSN the first agent that has a database supplies it, because
                    // GetDSNs skips agents whose Database is null.
                    configMgr.Database = configMgr.Agents.Cast<ConfigManager.AgentInformation>().First(a => a.Database != null).Database;
                }

                // Write the database information to the configuration file.
                configMgr.Save();

                // The format argument is unused because the string has no placeholder.
                sbLog.Append(string.Format(" Single database conversion Completed.", configMgr.Database));

                // Replace the Rosetta section with the upgraded one. Most upgraded items will have been written to
                // the configuration file through using the ConfigManager object. However, the ConfigManager does not
                // support all config file changes that can take place in subsequent versions of this tool so the
                // rosettaSetion node is being replaced with the upgraded one.
                this.ReplaceRosettaSection(ref xDocument);
                // This overwrites activity with the log, including one entry for each exported
                // agent.
                activity = sbLog.ToString();
            }
        }

        /// <summary>
        /// Gets the DSN's used by the agents defined in the configuration file.
        /// </summary>
        /// <param name="dsns">Container to add dsn information.</param>
        /// <param name="configMgr">The config file manager.</param>
        private void GetDSNs(List<string> dsns, ConfigManager configMgr)
        {
            string dsn;

            foreach (ConfigManager.AgentInformation info in configMgr.Agents)
            {
                if (info.Database != null)
                {
                    dsn = info.Database.DSN;
                    if (!dsns.Contains(dsn))
                    {
                        dsns.Add(dsn);
                    }
                }
            }
        }

        /// <summary>
        /// Export agent information from selected database to specified export folder.
        /// </summary>
        /// <param name="xDocument">The config file to provide repository version information to the export.</param>
        /// <param name="exportFolder">Folder path to export to.</param>
        /// <param name="configMgr">The config file manager.</param>
        /// <param name="database">Database to export.</param>
        /// <param name="sb">Used to build essential log information.</param>
        private void ExportAgentInfo(
            XDocument xDocument,
            string exportFolder,
            ConfigManager configMgr,
            ConfigManager.DatabaseInfo database,
            StringBuilder sb)
        {
            Agent agent;

            foreach (ConfigManager.AgentInformation info in configMgr.Agents)
            {
                // An agent whose Database is null also fails this check, so it is exported and
                // removed as well.
                if (!database.Equals(info.Database))
                {
                    agent = new Agent(false, info);
                    ExportAgent(xDocument, agent, exportFolder);
                    // Removal follows the export. The export reports its errors in a message box
                    // and then throws, so an agent whose export failed is not removed.
                    RemoveAgent(configMgr, agent);
                    sb.Append(string.Format(" Export config for {0}. ", agent.Information.Name));
                }
            }
        }

        /// <summary>
        /// Replaces all element nodes of rosettaSection of source xDocument with the given rosettaSection.
        /// </summary>
        /// <param name="xDocument">Source document to apply changes to.</param>
        /// <param name="rosettaSection">New rosettaSection.</param>
        private void ReplaceSection(
            ref XDocument xDocument,
            XElement rosettaSection)
        {
            // Expects configuration/rosettaSection to exist in both documents. If either is
            // missing, this throws a NullReferenceException.
            XElement section = xDocument.XPathSelectElement("configuration/rosettaSection");
            section.ReplaceNodes(rosettaSection.Elements().Select(element => element));
        }

        /// <summary>
        /// Replaces the rosettaSection of the document with the one from the upgraded config file.
        /// </summary>
        /// <param name="xDocument">Source document to apply changes to.</param>
        private void ReplaceRosettaSection(ref XDocument xDocument)
        {
            XElement element = this.GetUpgradedRosettaSection();
            this.ReplaceSection(
                ref xDocument,
                element);
        }

        /// <summary>
        /// Gets the whole rosettaSection from the upgraded config file.
        /// </summary>
        /// <returns>New value of rosettaSection.</returns>
        private XElement GetUpgradedRosettaSection()
        {
            // Reads the file written by configMgr.Save, so this must run after Save.
            XDocument xDocument = XDocument.Load(ConfigFilePath.Instance.FilePath);
            return xDocument.XPathSelectElement("configuration/rosettaSection");
        }

        private ConfigManager.DatabaseInfo GetSelectedDatabase(ReadOnlyCollection<string> dsns)
        {
            ConfigManager.DatabaseInfo db = null;
            SelectDatabase dlgDb = new SelectDatabase();

            // An empty DSN list leaves the dialog without a filter.
            if (dsns.Count > 0)
            {
                dlgDb.DSNFilter = dsns;
            }

            dlgDb.CenterForm();
            DialogResult dr = dlgDb.ShowDialog();
            if (dr == DialogResult.OK)
            {
                db = dlgDb.Database;
            }

            return db;
        }

        /// <summary>
        /// Display FolderBrowserDialog to get and return export folder path.
        /// </summary>
        /// <returns>Export folder path.</returns>
        private string GetExportFolderPath()
        {
            string exportFolder = string.Empty;

            FolderBrowserDialog fd = new FolderBrowserDialog();
            fd.Description = "Select Folder for the Exported Agents";
            DialogResult dr = fd.ShowDialog();
            if (dr == DialogResult.OK)
            {
                exportFolder = fd.SelectedPath;
            }

            // Returns an empty string when the dialog is cancelled, and callers treat that as an
            // abort.
            return exportFolder;
        }

        private void ExportAgent(
            XDocument xDocument,
            Agent agent,
            string exportPath)
        {
            try
            {
                // Determine file name and pathto use when exportting.
                ConfigManager.AgentInformation info = agent.Information;
                // The file name is "<name> <database>.xml". Backslashes, for example from a
                // server\instance name, become '#' so the name stays a single path segment.
                string fileName = string.Format("{0} {1}.xml", info.Name, info.Database);
                fileName = fileName.Replace("\\", "#");

                string filePathName = Path.Combine(exportPath, fileName);

                // Delete the file in case the file already exists.
                if (File.Exists(filePathName))
                {
                    // An existing export with the same name is replaced.
                    File.Delete(filePathName);
                }

                // Export the agent options.
                XmlDocument doc = AgentManager.ExportOptions(new Agent[] { agent });

                // Update the document with upgrade version information.
                UpdateVersion(doc, xDocument);

                // Write out information to disk.
                doc.Save(filePathName);
            }
            catch (Exception ex)
            {
                MessageBox.Show(
                    Utilities.GetExceptionMessage(
                        "Failed to export agent.",
                        ex),
                    "Export Agent",
                    MessageBoxButtons.OK,
                    MessageBoxIcon.Error);
                throw;
            }
        }

        /// <summary>
        /// Stamps the exported agents node with minorVersion and version taken from the source
        /// configuration, so the file can be matched to this schema level. SelectSingleNode returns
        /// null if no agents node exists.
        /// </summary>
        private void UpdateVersion(XmlDocument doc, XDocument sourceDoc)
        {
            // Get the updated version insformation and update the document with it.
            string xpath = string.Format("//{0}", XmlDefine.Node.Agents);
            XmlNode node = doc.SelectSingleNode(xpath);
            AgentsConfigVersionRepository repository = new AgentsConfigVersionRepository(sourceDoc);

            XmlAttribute minorVersion = doc.CreateAttribute("minorVersion");
            minorVersion.InnerText = repository.GetVersion().ToString();

            XmlAttribute version = doc.CreateAttribute("version");
            version.InnerText = repository.GetCodebaseVersion().ToString();

            node.Attributes.SetNamedItem(minorVersion);
            node.Attributes.SetNamedItem(version);
        }

        /// <summary>
        /// Removes the agent from the configuration first and then from the database. A failure is
        /// shown in a message box and not thrown, so the loop goes on with the next agent.
        /// </summary>
        private void RemoveAgent(ConfigManager configMgr, Agent agent)
        {
            try
            {
                // Delete the agent.
                ConfigManager.AgentInformation info = agent.Information;

                // Write information to configuration file.
                configMgr.RemoveAgent(info);

                // Delete agent from database.
                AgentManager.DeleteAgent(agent);
            }
            catch (Exception ex)
            {
                MessageBox.Show(
                    Utilities.GetExceptionMessage(
                        "Failed to remove agent.",
                        ex),
                    "Remove Agent",
                    MessageBoxButtons.OK,
                    MessageBoxIcon.Error);
            }
        }

        #endregion
    }
}

namespace GalraNo.Interfaces.AgentsConfigUpgrade.WorkUnits
{
    using System.Drawing;
    using System.Windows.Forms;
    public static class FormExtensions
    {
        /// <summary>
        /// Centers the form on the primary screen's working area. For a 1920x1040 area and a
        /// 400x300 form, the location is (760, 370).
        /// </summary>
        public static void CenterForm(this Form theForm)
        {
            theForm.Location =
                new Point(
                    (Screen.PrimaryScreen.WorkingArea.Width / 2) - (theForm.Width / 2),
                    (Screen.PrimaryScreen.WorkingArea.Height / 2) - (theForm.Height / 2));
        }
    }
}
