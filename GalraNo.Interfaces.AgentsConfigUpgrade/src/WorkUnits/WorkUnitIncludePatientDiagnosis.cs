/*
 * Adds the option Include_Patient_Diagnosis_In_Problems_Section with value "Yes" to every database
 * instance whose agent type belongs to the CcdExport category, unless the instance already has it.
 * The agent types come from an XPath query over the agent definitions, not from the configuration
 * file's agent list. The type names are bound as numbered SQL parameters in an IN list, which
 * yields distinct app/instance pairs. Each pair is checked and inserted on its own, and the
 * results are joined with newlines into the description.
 */
using System;
using System.Linq;
using System.Xml.Linq;

using GalraNo.Data;
using GalraNo.Core;
using GalraNo.Hie.Configuration;
using GalraNo.Interfaces.RosettaMgr;

namespace GalraNo.Interfaces.AgentsConfigUpgrade.WorkUnits
{
    /// <summary>
    /// Add the new Problem Section option.
    /// </summary>
    public class WorkUnitIncludePatientDiagnosis : IWorkUnit
    {
        public UpgradeActivity ExecuteWorkUnit(XDocument xDocument)
        {

            DateTime startedOn = DateTime.Now;
            string addNewValueActivity = string.Empty;

            try
            {
                ConfigManager configFile = new ConfigManager(ConfigFilePath.Instance.FilePath);
                configFile.Load();

                using (var dbClient = new DatabaseClient(new InstanceMgr("RosettaMgr"), configFile.Database.DSN, configFile.Database.UserID, configFile.Database.Password))
                {
                    addNewValueActivity = UpdateIncludePatientDiagnosisOption(dbClient);
                }
            }
            catch (Exception ex)
            {
                return new UpgradeActivity(ActivityIndicator.Failed, UpgradeVersion: 5.8, Description: ex.Message) { DateStarted = startedOn, DateEnded = DateTime.Now };
            }
            return new UpgradeActivity(ActivityIndicator.Success, UpgradeVersion: 5.8, Description: addNewValueActivity) { DateStarted = startedOn, DateEnded = DateTime.Now };
        }

        /// <summary>
        /// Returns an empty string when no agent types match; otherwise it returns one
        /// newline-prefixed line per instance.
        /// </summary>
        public string UpdateIncludePatientDiagnosisOption(DatabaseClient dbClient)
        {
            string activity = string.Empty;
            AgentTypeInfo[] agentsList = AgentManager.GetAgentTypes("//agents/agent[categories/category='CcdExport']");

            // The early return also avoids building an empty "IN ()" list, which would not be
            // valid SQL.
            if (agentsList.Count() == 0)
            {
                return string.Empty;
            }

            // Three types yield "@agentType0,@agentType1,@agentType2", and the next line binds
            // each name to the parameter with the same index.
            string ids = string.Join("," , agentsList.Select((a, index) => "@agentType" + index));
            SmartParam[] parameters = agentsList.Select((a, index) => new SmartParam("@agentType" + index, a.Name)).ToArray();

            // DISTINCT is needed because configuration_options holds one row per option. Without
            // it, an instance with five options would be processed five times.
            string query = "SELECT distinct o.app_name, instance_name FROM configuration_options o, intrf_interface_ids d " +
                           " WHERE " +
                           " o.instance_name = d.interface_name AND d.agent_type IN (" + ids + ")";


            using (var dt = new SmartDataTable(query, dbClient, parameters))
            {
                for (int i = 0; i < dt.Count; i++)
                {
                    // Each entry is prefixed with "\n", so a non-empty description starts with a
                    // newline.
                    activity = activity + "\n" + SetDefaultIncludePatientDiagnosisOptionValue(dbClient, dt[i]["app_name"].ToString(), dt[i]["instance_name"].ToString());
                }
            }

            return activity;
        }

        private static string SetDefaultIncludePatientDiagnosisOptionValue(DatabaseClient dbClient, string appName, string instanceName)
        {
            if (AgentsOptionsUpgradeMgr.CheckOptionNotExist(dbClient, appName, instanceName, "Include_Patient_Diagnosis_In_Problems_Section"))
            {
                // The new option is inserted with "Yes" under the row's app name; "-101" is passed
                // through to the insert helper as given.
                return AgentsOptionsUpgradeMgr.InsertOptionValue(dbClient, "Yes", instanceName, "Include_Patient_Diagnosis_In_Problems_Section", appName, "-101");
            }

            // An existing option is left untouched, whatever its current value.
            return String.Format("Option Include_Patient_Diagnosis_In_Problems_Section for {0} is already updated.", instanceName);
        }

    }
}
