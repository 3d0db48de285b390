/*
 * Sets Include_ClinicalGuidelines_In_PlanofCare to "No" for every CcdExport agent that
 * GetAllCcdExportAgents finds in the configuration file. Because the option is created or updated,
 * any existing value, including "Yes", is overwritten with "No". Each agent gets one report line.
 * A failure is rewrapped by the helper and surfaces as a Failed activity that holds only the
 * message.
 */
using System;
using System.Collections.Generic;
using System.Text;
using System.Xml.Linq;

using GalraNo.Data;
using GalraNo.Core;
using GalraNo.Hie.Configuration;
using GalraNo.Interfaces.RosettaMgr;

namespace GalraNo.Interfaces.AgentsConfigUpgrade.WorkUnits
{
    /// <summary>
    /// Add the new Clinical Guidelines option.
    /// </summary>
    public class WorkUnitIncludePatientGuidelines : IWorkUnit
    {
        public UpgradeActivity ExecuteWorkUnit(XDocument xDocument)
        {

            DateTime startedOn = DateTime.Now;
            string activity = string.Empty;
            string updateClinicalGuidelineOptionActivity = string.Empty;

            try
            {
                ConfigManager configFile = new ConfigManager(ConfigFilePath.Instance.FilePath);
                configFile.Load();

                List<string> ccdExportAgents = AgentsOptionsUpgradeMgr.GetAllCcdExportAgents(configFile);
                if (activity.IndexOf("User cancelled") != -1)
                {
                    return new UpgradeActivity(ActivityIndicator.Canceled, Description: activity) { DateStarted = startedOn, DateEnded = DateTime.Now };
                }

                // One connection serves every agent and is disposed once the helper returns or
                // throws.
                using (var dbClient = new DatabaseClient(new InstanceMgr("RosettaMgr"), configFile.Database.DSN, configFile.Database.UserID, configFile.Database.Password))
                {
                    updateClinicalGuidelineOptionActivity = UpdateClinicalGuidelineOptionForCcdExportAgents(dbClient, ccdExportAgents);
                    activity += updateClinicalGuidelineOptionActivity;
                }
            }
            catch (Exception ex)
            {
                // Only the exception message is recorded; the stack trace is lost.
                return new UpgradeActivity(ActivityIndicator.Failed, UpgradeVersion: 5.8, Description: ex.Message) { DateStarted = startedOn, DateEnded = DateTime.Now };
            }
            return new UpgradeActivity(ActivityIndicator.Success, UpgradeVersion: 5.8, Description: activity) { DateStarted = startedOn, DateEnded = DateTime.Now };
        }

        /// <summary>
        /// The loop stops at the first failing write. Lines already built are discarded, because
        /// only the wrapped exception leaves this method.
        /// </summary>
        private string UpdateClinicalGuidelineOptionForCcdExportAgents(DatabaseClient dbClient, IEnumerable<string> ccdExportAgents)
        {
            StringBuilder sb = new StringBuilder();
            try
            {
                foreach (string agent in ccdExportAgents)
                {
                    AgentsOptionsUpgradeMgr.CreateOrUpdateOption(dbClient, agent, "No", "Include_ClinicalGuidelines_In_PlanofCare");
                    sb.AppendLine(string.Format("Added option 'Include Clinical Guidelines In Plan of Care Section' (No) for agent '{0}'", agent));
                }
            }
            catch (Exception e)
            {
                // The wrapper keeps the original message text but drops its exception type and
                // stack trace.
                throw new Exception(string.Format("UpdateClinicalGuidelineOptionsForLabAgents throw an unexpected exception: {0}", e.Message));
            }
            return sb.ToString();
        }

    }
}
