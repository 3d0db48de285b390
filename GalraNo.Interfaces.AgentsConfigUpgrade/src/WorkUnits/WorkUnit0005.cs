namespace GalraNo.Interfaces.AgentsConfigUpgrade.WorkUnits
{
    using System;
    using GalraNo.Core;
    using GalraNo.Data;
    using GalraNo.Hie.Configuration;
    using System.Xml.Linq;
    using GalraNo.Interfaces.RosettaMgr;
    using GalraNo.Interfaces.RosettaMgr.IDOptions;


    /// <summary>
    /// Change ID settings of import agents that are set to Match to Primary match,
    /// and set Secondary match to false.
    /// </summary>
    public class WorkUnit0005 : IWorkUnit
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
            try
            {
                // Access the RosettaMgr configuration file.
                ConfigManager configMgr = new ConfigManager(ConfigFilePath.Instance.FilePath);

                // Open and load.
                configMgr.Load();

                using (DatabaseClient dbClient = new DatabaseClient(new InstanceMgr("RosettaMgr"), configMgr.Database.DSN, configMgr.Database.UserID, configMgr.Database.Password))
                {
                    newActivity = UpdateIDsettingsForPrimaryMatchFromMatch(dbClient);
                    activity += newActivity;
                }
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
        private string UpdateIDsettingsForPrimaryMatchFromMatch(DatabaseClient dbClient)
        {
            string retValue = string.Empty;

            // The LEFT JOIN keeps options that have no interface id row. For those rows agent_type
            // is null, so IsImportAgent receives an empty string.
            using (SmartDataTable dt = new SmartDataTable(@"SELECT instance_name, i.agent_type, key_name, option_value FROM configuration_options c LEFT JOIN intrf_interface_ids i ON c.instance_name = i.interface_name " +
                    " WHERE key_name = @keyName ", dbClient, new SmartParam("@keyName", "IDSettings")))
            {
                for (int i = 0; i < dt.Count; i++)
                {
                    string op_value = dt[i]["option_value"].ToString();
                    // Empty or null IDSettings values are skipped before IDCollection parses them.
                    if (!string.IsNullOrEmpty(op_value) )
                    {
                        IDCollection idStgs = new IDCollection(op_value);

                        if (AgentsOptionsUpgradeMgr.IsImportAgent(dt[i]["agent_type"].ToString()))
                        {
                            bool hasChanged = false;
                            foreach (IDItem item in idStgs)
                            {
                                // Every item marked Match becomes a primary match, never a
                                // secondary one. The Match flag itself is left set.
                                if (item.Match)
                                {
                                    item.PrimaryMatch = true;
                                    item.SecondaryMatch = false;
                                    hasChanged = true;
                                }
                            }
                            // Only changed collections are written, so agents with no matching
                            // items keep their stored text unchanged.
                            if (hasChanged)
                            {
                                string newVal = idStgs.SerializeThis();
                                retValue = retValue + AgentsOptionsUpgradeMgr.UpdateOptionValue(dbClient,
                                    newVal, dt[i]["instance_name"].ToString(), "IDSettings");
                            }
                        }
                    }
                }
            }
            return retValue;
        }


        #endregion
    }
}
