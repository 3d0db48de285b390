/*
 * Replaces every occurrence of "ConsetTableName" with "ConfidentialityTableName" in the
 * IMM_CONSENT_FIELD option of each agent named in the configuration file. Agents without the
 * option are only noted in the report. For every other agent the value is written back, changed or
 * not, and a before/after entry is logged. Report entries end with '@' rather than a line break.
 * Any failure inside the helper is rewrapped and caught by ExecuteWorkUnit, which then reports
 * Failed with the message alone.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Text;
using System.Xml.Linq;

using GalraNo.Data;
using GalraNo.Core;
using GalraNo.Hie.Configuration;
using GalraNo.Interfaces.RosettaMgr;
using GalraNo.Interfaces.RosettaMgr.PollingDevice;
using GalraNo.Interfaces.RosettaMgr.PollingOptions;
using GalraNo.Interfaces.RosettaMgr.OptionGroup;
using GalraNo.Interfaces.RosettaMgr.IDOptions;
using GalraNo.Interfaces.RosettaMgr.IDOptions.WinForms.Entry;
using GalraNo.Interfaces.RosettaMgr.Exporting.Gui;

namespace GalraNo.Interfaces.AgentsConfigUpgrade.WorkUnits
{
    public class WorkUnit0017 : IWorkUnit
    {
        public UpgradeActivity ExecuteWorkUnit(XDocument xDocument)
        {

            DateTime startedOn = DateTime.Now;
            string activity = string.Empty;
            try
            {
                
              
                ConfigManager configFile = new ConfigManager(ConfigFilePath.Instance.FilePath);

                configFile.Load();

                List<string> namesOfAllAgentsFromConfig = AgentsOptionsUpgradeMgr.GetNamesOfAllAgentsInConfigFile(configFile);
               
                using (var dbClient = new DatabaseClient(new InstanceMgr("RosettaMgr"), configFile.Database.DSN, configFile.Database.UserID, configFile.Database.Password))
                {
                    activity += ChangeOptionNameFromConsetTableNameToConfidentialityTableName(dbClient, namesOfAllAgentsFromConfig);
                }
            }
            catch (Exception ex)
            {

                // Only ex.Message is kept, which here is the wrapper text that embeds the original
                // message.
                return new UpgradeActivity(ActivityIndicator.Failed, UpgradeVersion: 5.8, Description: ex.Message) { DateStarted = startedOn, DateEnded = DateTime.Now };
            }
            return new UpgradeActivity(ActivityIndicator.Success, UpgradeVersion: 5.8, Description: activity) { DateStarted = startedOn, DateEnded = DateTime.Now };
        }

        private string ChangeOptionNameFromConsetTableNameToConfidentialityTableName(DatabaseClient dbClient, List<string> namesOfAllAgentsFromConfigFile)
        {
            StringBuilder sb = new StringBuilder();
            try
            {
                foreach (string agentName in namesOfAllAgentsFromConfigFile)
                {
                    // The option is looked up under the application name "Rosetta Interface
                    // Engine".
                    if (AgentsOptionsUpgradeMgr.CheckOptionNotExist(dbClient, "Rosetta Interface Engine", agentName, "IMM_CONSENT_FIELD"))
                    {
                        sb.Append(string.Format("No need to update option \'IMM_CONSENT_FIELD\' as agent {0} does not use it.@", agentName));
                        continue;
                    }

                    var option = dbClient.ExecuteSmartValue("Select option_value from configuration_options where instance_name = @instanceName and key_name = 'IMM_CONSENT_FIELD'", new SmartParam("@instanceName", agentName)).GetString();
                    string newOption = string.Empty;
                    // When the text is absent, newOption equals the old value. The write below
                    // then stores the same value, and the log shows it changing from X to X.
                    if (option.Contains("ConsetTableName"))
                    {
                        newOption = option.Replace("ConsetTableName", "ConfidentialityTableName");
                    }
                    else
                        newOption = option;


                    AgentsOptionsUpgradeMgr.UpdateOptionValue(dbClient, newOption, agentName, "IMM_CONSENT_FIELD");

                    sb.Append(string.Format("Changed value for option \'IMM_CONSENT_FIELD\' from \'{0}\' to \'{1}\' for agent {2}.@", option, newOption, agentName));
                    continue;

                }
                return sb.ToString();
            }
            catch (Exception e)
            {
                // The new exception keeps only the original message, dropping its type, stack
                // trace and inner exception.
                throw new Exception(string.Format("IMM_CONSENT_FIELD throw an unexpected exception: {0}", e.Message));
            }
        }

    }
}
