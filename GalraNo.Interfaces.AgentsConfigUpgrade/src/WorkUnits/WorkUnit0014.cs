/*
 * Strips the "{[PV1]}" token from the ADTA28 and ADTA31 options of each agent named in the
 * configuration file. ExecuteWorkUnit loads the configuration, collects the agent names and opens
 * one database client. It runs UpdateSegments once per option and joins the two per-agent reports
 * into the description. Any exception yields a Failed activity carrying the exception message, the
 * stack trace and the inner exception's message; otherwise the activity is Success.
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
    public class WorkUnit0014 : IWorkUnit
    {
        public UpgradeActivity ExecuteWorkUnit(XDocument xDocument)
        {
            DateTime startedOn = DateTime.Now;
            StringBuilder activity = new StringBuilder();

            try
            {

                ConfigManager configFile = new ConfigManager(ConfigFilePath.Instance.FilePath);

                configFile.Load();

                ConfigManager.DatabaseInfo dbInfo = configFile.Database;

                List<string> namesOfAllAgentsFromConfig = AgentsOptionsUpgradeMgr.GetNamesOfAllAgentsInConfigFile(configFile);

                // The connection settings come from the loaded configuration. The client is
                // disposed when both passes finish, and ADTA28 is processed before ADTA31, which
                // sets the order of the report.
                using (var dbClient = new DatabaseClient(new InstanceMgr("RosettaMgr"), dbInfo.DSN, dbInfo.UserID, dbInfo.Password))
                {
                    activity.Append(UpdateSegments(dbClient, namesOfAllAgentsFromConfig, "ADTA28"));
                    activity.Append(UpdateSegments(dbClient, namesOfAllAgentsFromConfig, "ADTA31"));
                }
            }
            catch (Exception ex)
            {
                // Any report text built before the exception is dropped; only the exception
                // details reach the description.
                return new UpgradeActivity
                {
                    DateStarted = startedOn,
                    DateEnded = DateTime.Now,
                    ActivityIndicator = ActivityIndicator.Failed,
                    UpgradeVersion = 5.8,
                    Description = string.Format("Exception Message \"{0}\"\r\nStack Trace \"{1}\"\r\nInner Exception Message \"{2}\"", ex.Message, ex.StackTrace, ex.InnerException != null ? ex.InnerException.Message : string.Empty),
                };
            }

            return new UpgradeActivity
            {
                DateStarted = startedOn,
                DateEnded = DateTime.Now,
                ActivityIndicator = ActivityIndicator.Success,
                UpgradeVersion = 5.8,
                Description = activity.ToString()
            };
        }

        /// <summary>
        /// Each agent produces exactly one report line: option absent, token absent, or the old and
        /// new values. Only the third case writes to the database.
        /// </summary>
        private string UpdateSegments(DatabaseClient dbClient, IEnumerable<string> agentNamesFromConfig, string option)
        {
            var sb = new StringBuilder();

            foreach (var agentName in agentNamesFromConfig)
            {
                // The options are looked up under the fixed application name "Rosetta Interface
                // Engine".
                if (AgentsOptionsUpgradeMgr.CheckOptionNotExist(dbClient, "Rosetta Interface Engine", agentName, option))
                {
                    sb.AppendFormat("Agent \"{0}\" does not use option \"{1}\". No update performed.\r\n", agentName, option);
                    continue;
                }

                var optionValue = dbClient.ExecuteSmartValue("SELECT option_value FROM configuration_options WHERE instance_name = @agent AND key_name = @option", new SmartParam("@agent", agentName), new SmartParam("@option", option)).GetString();

                // string.Contains is ordinal and case-sensitive, so a value spelled "{[pv1]}"
                // counts as not checked.
                if (!optionValue.Contains("{[PV1]}"))
                {
                    sb.AppendFormat("Agent \"{0}\" does not have the \"PV1\" segment 'checked' for option \"{1}\". No update performed.\r\n", agentName, option);
                    continue;
                }

                // Replace removes every occurrence. For example, "{[PID]}{[PV1]}{[OBR]}" becomes
                // "{[PID]}{[OBR]}".
                var newValue = optionValue.Replace("{[PV1]}", string.Empty);
                AgentsOptionsUpgradeMgr.CreateOrUpdateOption(dbClient, agentName, newValue, option);
                sb.AppendFormat("Changed value for option \"{0}\" from \"{1}\" to \"{2}\" for agent \"{3}\".\r\n", option, optionValue, newValue, agentName);
            }

            return sb.ToString();
        }
    }
}
