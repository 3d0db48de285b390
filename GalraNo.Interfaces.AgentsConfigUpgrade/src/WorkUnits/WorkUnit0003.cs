namespace GalraNo.Interfaces.AgentsConfigUpgrade.WorkUnits
{
    using System;
    using GalraNo.Core;
    using GalraNo.Data;
    using GalraNo.Hie.Configuration;
    using System.Xml.Linq;
    using GalraNo.Interfaces.RosettaMgr;

    /// <summary>
    /// Upgrade the Use Description Name From option in Ini agents to be Resource Description Option(default value=Ini).
    /// Upgrade the Use Description Name From option in Message translation agents to be TXA OBR Short description From option.
    /// </summary>
    public class WorkUnit0003 : IWorkUnit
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

                 // Uses the single configured database. A null Database causes an exception,
                 // reported as Bad.
                 using (DatabaseClient dbClient = new DatabaseClient(new InstanceMgr("RosettaMgr"), configMgr.Database.DSN, configMgr.Database.UserID, configMgr.Database.Password))
                 {
                     newActivity = UpdateDefaultResourceDescriptionSourceValue(dbClient);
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

        public string UpdateDefaultResourceDescriptionSourceValue(DatabaseClient dbClient)
        {
            string retValue = string.Empty;

            using (SmartDataTable dt = new SmartDataTable("select instance_name, key_name, option_value from configuration_options where key_name ='Use_Description_Name_From'", dbClient))
            {
                for (int i = 0; i < dt.Count; i++)
                {
                    string op_value = dt[i]["option_value"].ToString();
                    string newVal = string.Empty;
                    // The case-insensitive match maps {[Ini]} to {[ResourceDescriptionOption]} and
                    // {[Message]} to {[TXAorOBR]}. Any other value is left unchanged.
                    if (string.Compare(op_value, "{[Ini]}", true) == 0)
                    {
                        newVal = "{[ResourceDescriptionOption]}";
                    }
                    else
                        if (string.Compare(op_value, "{[Message]}", true) == 0)
                        {
                            newVal = "{[TXAorOBR]}";
                        }

                    if (!string.IsNullOrEmpty(newVal))
                    {
                        // The key is not renamed, only its value changes. Values already converted
                        // no longer match, so running this unit again has no effect.
                        retValue = retValue + "\n" + AgentsOptionsUpgradeMgr.UpdateOptionValue(dbClient,
                            newVal, dt[i]["instance_name"].ToString(), dt[i]["key_name"].ToString());
                    }
                  
                }
            }

            return retValue;
        }

        #endregion
    }
}
