/*
 * Converts the Set_Ordered_Elsewhere_Ind option of every configured agent to the values "Always"
 * or "Never". Agent names come from the configuration file. For each name, agents without the
 * option under the "Rosetta Interface Engine" app are skipped with a message. Otherwise the
 * current value is read, mapped, and written back through CreateOrUpdateOption. Every agent adds
 * one "@"-terminated message to the activity text, and any exception turns the unit into an Error
 * result.
 */
using GalraNo.Data;
using GalraNo.Hie.Configuration;
using GalraNo.Interfaces.RosettaMgr;
using System;
using System.Collections.Generic;
using System.Text;
using System.Xml.Linq;
using GalraNo.Core;

namespace GalraNo.Interfaces.AgentsConfigUpgrade.WorkUnits
{
    public class WorkUnit0013 : IWorkUnit
    {
        public UpgradeActivity ExecuteWorkUnit(XDocument xDocument)
        {
            var start = DateTime.Now;
            string activity = String.Empty;
            string tempActivity = String.Empty;

            try
            {
                var configMgr = new ConfigManager(ConfigFilePath.Instance.FilePath);
                configMgr.Load();
                var namesOfAllAgentsFromConfigFile = AgentsOptionsUpgradeMgr.GetNamesOfAllAgentsInConfigFile(configMgr);

                using (var dbClient = new DatabaseClient(new GalraNo.Core.InstanceMgr("RosettaMgr"), configMgr.Database.DSN, configMgr.Database.UserID, configMgr.Database.Password))
                {
                    activity += UpdateOrderedElsewhereInd(dbClient, namesOfAllAgentsFromConfigFile);
                }
            }
            catch (Exception ex)
            {
                return new UpgradeActivity(ActivityIndicator.Error, 5.8, ex.Message) { DateStarted = start, DateEnded = System.DateTime.Now };
            }

            return new UpgradeActivity(ActivityIndicator.Success, 5.8, activity) { DateStarted = start, DateEnded = System.DateTime.Now };
        }

        /// <summary>
        /// This function first checks if option exist in db, if yes, update it based on certain conditions and if it doesnt exist, ignore it
        /// </summary>
        private string UpdateOrderedElsewhereInd(DatabaseClient dbClient, List<string> namesOfAllAgentsFromConfigFile)
        {
            StringBuilder activity = new StringBuilder();
            try
            {
                // Names are processed in configuration order; a failure on one agent stops the
                // loop for the rest.
                foreach (var name in namesOfAllAgentsFromConfigFile)
                {
                    // The existence check is scoped to the "Rosetta Interface Engine" app name.
                    if (AgentsOptionsUpgradeMgr.CheckOptionNotExist(dbClient, "Rosetta Interface Engine", name, "Set_Ordered_Elsewhere_Ind"))
                    {
                        activity.Append(string.Format("No need to update option 'Set_Ordered_Elsewhere_Ind' as agent {0} does not use it.@", name));
                        continue;
                    }

                    // This read filters only on instance and key, not on app name.
                    var value = ((NGValue)dbClient.ExecuteSmartValue("Select option_value from configuration_options where instance_name = @instanceName and key_name = 'Set_Ordered_Elsewhere_Ind'", new SmartParam("@instanceName", name))).GetString();

                    var newValue = "Never";

                    // The comparison ignores case, so "yes" and "YES" also become "Always". Any
                    // other value, including empty, becomes "Never".
                    if (string.Compare(value, "Yes", true) == 0)
                    {
                        newValue = "Always";
                    }

                    AgentsOptionsUpgradeMgr.CreateOrUpdateOption(dbClient, name, newValue, "Set_Ordered_Elsewhere_Ind");

                    // The message records both the old and the new value for each agent.
                    activity.Append(string.Format("Changed value for option 'Set_Ordered_Elsewhere_Ind' from '{0}' to '{1}' for agent {2}.@", value, newValue, name));
                }
                return activity.ToString();
            }
            catch (Exception ex)
            {
                // Only the inner message is kept. ExecuteWorkUnit reports it as the Error text.
                throw new Exception(string.Format("UpdateOrderedElsewhereInd throw an unexpected exception: {0}", ex.Message));
            }
        }
    }
}
