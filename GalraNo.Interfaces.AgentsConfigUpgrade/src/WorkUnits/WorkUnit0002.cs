namespace GalraNo.Interfaces.AgentsConfigUpgrade.WorkUnits
{
    using System;
    using GalraNo.Core;
    using GalraNo.Data;
    using GalraNo.Hie.Configuration;
    using System.Xml.Linq;
    using GalraNo.Interfaces.RosettaMgr;


    /// <summary>
    /// Add the ED_Processing_Type option to agents that have the Use Description Name From option.
    /// </summary>
    public class WorkUnit0002 : IWorkUnit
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

                // Assumes the configuration already names one database, which WorkUnit0001 sets
                // up. A null Database causes an exception, reported as Bad.
                using (DatabaseClient dbClient = new DatabaseClient(new InstanceMgr("RosettaMgr"), configMgr.Database.DSN, configMgr.Database.UserID, configMgr.Database.Password))
                {
                    newActivity = UpdateEdProcessingTypeOptionValue(dbClient);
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
        /// Update configuration option table to store option ED_Processing_Type default values.
        /// </summary>
        public string UpdateEdProcessingTypeOptionValue(DatabaseClient dbClient)
        {
            string retValue = string.Empty;

            // Distinct pairs mean each agent is handled once even if it has several matching rows.
            string queryDistinctAgentNames = "select distinct app_name,instance_name from configuration_options where key_name ='Use_Description_Name_From'";
            using (SmartDataTable dt = new SmartDataTable(queryDistinctAgentNames, dbClient))
            {
                for (int i = 0; i < dt.Count; i++)
                {
                    retValue = retValue + "\n" +SetDefaultEdOptionValue(dbClient, dt[i]["app_name"].ToString(), dt[i]["instance_name"].ToString());
                }
            }

            return retValue;
        }

        private static string SetDefaultEdOptionValue(DatabaseClient dbClient, string appName,string instanceName)
        {
            // Inserts only when the option is missing, so running this unit again changes nothing.
            if (AgentsOptionsUpgradeMgr.CheckOptionNotExist(dbClient, appName, instanceName, "ED_Processing_Type"))
            {
                return AgentsOptionsUpgradeMgr.InsertOptionValue(dbClient, "{[MultipartMime]}", instanceName, "ED_Processing_Type", appName, "-101");
            }
            return string.Format("Option ED_Processing_Type for {0} is already updated.", instanceName);
        }
        #endregion
    }
}
