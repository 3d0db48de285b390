/*
 * Sets ACCEPT_ACK_TYPE and APPLICATION_ACK_TYPE to "AL" for every lab export agent that
 * GetAllLabExportAgents finds in the configuration file. Each option is created or overwritten,
 * whatever its previous value. One report line is written per option per agent. A failure is
 * rewrapped by the helper and turned into a Failed activity that holds only the message.
 */
using System;
using System.Collections.Generic;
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
    public class WorkUnit0018 : IWorkUnit
    {
        public UpgradeActivity ExecuteWorkUnit(XDocument xDocument)
        {

            DateTime startedOn = DateTime.Now;
            string activity = string.Empty;
            string labExportAckActivity = string.Empty;
            try
            {
               
                ConfigManager configFile = new ConfigManager(ConfigFilePath.Instance.FilePath);
                configFile.Load();

                List<string> labExportAgents = AgentsOptionsUpgradeMgr.GetAllLabExportAgents(configFile);
                if (activity.IndexOf("User cancelled") != -1)
                {
                    return new UpgradeActivity(ActivityIndicator.Canceled, Description: activity) { DateStarted = startedOn, DateEnded = DateTime.Now };
                }

                using (var dbClient = new DatabaseClient(new InstanceMgr("RosettaMgr"), configFile.Database.DSN, configFile.Database.UserID, configFile.Database.Password))
                {
                    // One connection serves all agents; it is disposed after the loop finishes or
                    // throws.
                    labExportAckActivity = UpdateAckOptionsForLabAgents(dbClient, labExportAgents);
                    activity += labExportAckActivity;
                }
            }
            catch (Exception ex)
            {
                // Only the message survives into the description; the stack trace is not recorded.
                return new UpgradeActivity(ActivityIndicator.Failed, UpgradeVersion: 5.8, Description: ex.Message) { DateStarted = startedOn, DateEnded = DateTime.Now };
            }
            return new UpgradeActivity(ActivityIndicator.Success, UpgradeVersion: 5.8, Description: activity) { DateStarted = startedOn, DateEnded = DateTime.Now };
        }

        /// <summary>
        /// The writes run in order per agent, accept first, then application. The first failure
        /// stops the loop, and the report lines collected so far are lost because only the wrapped
        /// exception leaves this method.
        /// </summary>
        private string UpdateAckOptionsForLabAgents(DatabaseClient dbClient, List<string> labExportAgents)
        {
            StringBuilder sb = new StringBuilder();
            try
            {
                foreach (string agent in labExportAgents)
                {
                    AgentsOptionsUpgradeMgr.CreateOrUpdateOption(dbClient, agent, "AL", "ACCEPT_ACK_TYPE");
                    sb.AppendLine(string.Format("Updated option 'Accept Acknowledgement Type' (ACCEPT_ACK_TYPE) for agent '{0}'", agent));
                    AgentsOptionsUpgradeMgr.CreateOrUpdateOption(dbClient, agent, "AL", "APPLICATION_ACK_TYPE");
                    sb.AppendLine(string.Format("Updated option 'Application Acknowledgement Type' (APPLICATION_ACK_TYPE) for agent '{0}'", agent));
                }
            }
            catch (Exception e)
            {
                // The wrapper keeps the original message text but not its exception type or stack.
                throw new Exception(string.Format("UpdateAckOptionsForLabAgents throw an unexpected exception: {0}", e.Message));
            }
            return sb.ToString();
        }
    }
}
