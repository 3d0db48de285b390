namespace GalraNo.Interfaces.AgentsConfigUpgrade.WorkUnits
{
    using System;
    using GalraNo.Core;
    using GalraNo.Data;
    using GalraNo.Hie.Configuration;
    using System.Xml.Linq;
    using GalraNo.Interfaces.RosettaMgr;
    using System.Collections.Generic;
    using System.Text;


    /// <summary>
    /// Update Mstr_lists_External_System_Name option value with Use_Ext_Id_From_System for Export agents.
    /// </summary>
    public class WorkUnit0004 : IWorkUnit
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
                    newActivity = UpdateMstrListExternalSystemValueForExportAgents(dbClient);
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
        /// <summary>
        /// Holds one row of the query so the rows can be read completely before any updates are
        /// made.
        /// </summary>
        private struct AgentForUpdateMstrListExternalSystemValueUpgrade
        {
            public string AgentName;
            public string AgentType;
            public string OptionValue;
        }

        /// <summary>
        /// Update Mstr_lists_External_System_Name for export agents.
        /// 1. SELECT instance_name, agent_type, option_value FROM configuration_options, intrf_interface_ids WHERE key_name = 'Use_Ext_Id_From_System' AND LEN(option_value) > 0 AND instance_name = interface_name
        /// 2. Exam if agent is export agent.
        /// 3. CreateOrUpdate option 'Mstr_lists_External_System_Name' by option_value by instance_name
        /// </summary>
        private string UpdateMstrListExternalSystemValueForExportAgents(DatabaseClient dbClient)
        {
            StringBuilder sb = new StringBuilder();
            try
            {
                List<AgentForUpdateMstrListExternalSystemValueUpgrade> listAgent = new List<AgentForUpdateMstrListExternalSystemValueUpgrade>();
                // The join on instance_name = interface_name drops agents that have no interface
                // id row. LEN > 0 skips empty source values.
                string query =
                    @"select instance_name, agent_type, option_value 
from configuration_options, intrf_interface_ids
where key_name = 'Use_Ext_Id_From_System'
and LEN(option_value) > 0
and instance_name = interface_name";

                using (SmartDataTable dt = new SmartDataTable(query, dbClient))
                {
                    for (int i = 0; i < dt.Count; i++)
                    {
                        AgentForUpdateMstrListExternalSystemValueUpgrade agent = new AgentForUpdateMstrListExternalSystemValueUpgrade()
                        {
                            AgentName = dt[i]["instance_name"].ToString(),
                            AgentType = dt[i]["agent_type"].ToString(),
                            OptionValue = dt[i]["option_value"].ToString()
                        };
                        if (AgentsOptionsUpgradeMgr.IsExportAgent(agent.AgentType))
                        {
                            listAgent.Add(agent);
                        }
                    }
                }
                // Updates start only after the data table is disposed, so its reader is not open
                // while writes run.
                foreach (AgentForUpdateMstrListExternalSystemValueUpgrade agent in listAgent)
                {
                    
                    // Copies the Use_Ext_Id_From_System value into
                    // Mstr_lists_External_System_Name, creating the option if it is absent.
                    // Running it again writes the same value.
                    AgentsOptionsUpgradeMgr.CreateOrUpdateOption(dbClient, agent.AgentName, agent.OptionValue,
                        "Mstr_lists_External_System_Name");
                     sb.AppendLine(string.Format("Updated option 'Mstr_lists_External_System_Name' for agent '{0}'",
                         agent.AgentName));
                 }
             }
             catch (Exception ex)
             {
                 // Only the message is kept, and the inner stack trace is lost.
                 throw new Exception(string.Format("UpdateMstrListExternalSystemValueForExportAgents throw an unexpected exception: {0}", ex.Message));
             }
            return sb.ToString();
        }

        #endregion
    }
}
