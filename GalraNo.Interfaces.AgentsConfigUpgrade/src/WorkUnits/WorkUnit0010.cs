/*
 * Adds a NAME_TYPE_CODE_STRINGS option to every configured agent that has PATIENT_NAME_TYPE or
 * MOTHERS_MAIDEN_NAME_TYPE rows in configuration_options. For each such instance, one app_name is
 * collected first. The instance's two old values are then read. If no NAME_TYPE_CODE_STRINGS row
 * exists for that app and instance, a combined string is built from the values and inserted.
 * Instances that already have the option are left unchanged and only reported. Messages from every
 * instance are concatenated into the activity text. Any exception becomes an Error result.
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
    public class WorkUnit0010 : IWorkUnit
    {
        /// <summary>
        /// Here we add NAME_TYPE_CODE_STRINGS to instances that do not have it yet, as below: 
        /// "{[PatientName=]}{[NextOfKinName=]}{[OrderEnteredBy=]}{[OrderingProvider=]}{[InsuredsName=]}{[GuarantorsName=]}{[MothersMaidenName=]}"
        /// Patient_Name_Type: PatientName, NextOfKinName, OrderEnteredBy, OrderingProvider, InsuredsName, GuarantorsName
        /// Mother_Maiden_Name_Type: MothersMaidenName
        /// </summary>
        /// <param name="xDocument"></param>
        /// <returns></returns>
        public UpgradeActivity ExecuteWorkUnit(XDocument xDocument)
        {
            var start = DateTime.Now;
            string activity = String.Empty;
            string tempActivity = String.Empty;

            try
            {
                var configMgr = new ConfigManager(ConfigFilePath.Instance.FilePath);
                configMgr.Load();
                // Only instances named in the configuration file are considered; database rows for
                // other instances are skipped.
                var namesOfAllAgentsFromConfigFile = AgentsOptionsUpgradeMgr.GetNamesOfAllAgentsInConfigFile(configMgr);

                using (var dbClient = new DatabaseClient(new GalraNo.Core.InstanceMgr("RosettaMgr"), configMgr.Database.DSN, configMgr.Database.UserID, configMgr.Database.Password))
                {
                    activity += UpdateNameTypeCode(dbClient, namesOfAllAgentsFromConfigFile);
                }
            }
            catch (Exception ex)
            {
                return new UpgradeActivity(ActivityIndicator.Error, 5.8, ex.Message) { DateStarted = start, DateEnded = System.DateTime.Now };
            }

            return new UpgradeActivity(ActivityIndicator.Success, 5.8, activity) { DateStarted = start, DateEnded = System.DateTime.Now };
        }


        /// <summary>
        /// Collects instance/app pairs, then updates each one in turn. The per-instance messages
        /// are joined with no separator added here.
        /// </summary>
        private string UpdateNameTypeCode(DatabaseClient dbClient, List<string> namesOfAllAgentsFromConfig)
        {

            StringBuilder activity = new StringBuilder();
            try
            {
                var instanceValues = GetAllInstanceName(dbClient, namesOfAllAgentsFromConfig);

                // Nothing is inserted when no configured agent has either old option. This message
                // is still reported as success.
                if (instanceValues.Count <= 0)
                {
                    return "Instances not found to update Name Type Code option value.";
                }

                foreach (var InstanceAndAppValue in instanceValues)
                {
                    activity.Append(UpdateAgent(dbClient, InstanceAndAppValue));
                }

                return activity.ToString();
            }
            catch (Exception ex)
            {
                // Only the inner message is kept, and ExecuteWorkUnit reports it as the Error
                // text.
                throw new Exception(string.Format("UpdateNameTypeCode throw an unexpected exception: {0}", ex.Message));
            }
        }

        /// <summary>
        /// The key is the instance name and the value is the app name chosen in GetAllInstanceName.
        /// That app name is used for both the existence check and the insert.
        /// </summary>
        private static string UpdateAgent(DatabaseClient dbClient, KeyValuePair<string, string> InstanceAndAppValue)
        {
            StringBuilder activity = new StringBuilder();
            // The old values are read before the existence check, so they are fetched even when
            // nothing will be inserted.
            Dictionary<string, string> KeyAndOption = GetOptionValuForNameType(dbClient, InstanceAndAppValue.Key.ToString());
            if (AgentsOptionsUpgradeMgr.CheckOptionNotExist(dbClient, InstanceAndAppValue.Value.ToString(), InstanceAndAppValue.Key.ToString(), "NAME_TYPE_CODE_STRINGS"))
            {
                string activityString = PopulateNewOptionValue(dbClient, KeyAndOption, InstanceAndAppValue.Key.ToString());
                activity.Append(AgentsOptionsUpgradeMgr.InsertOptionValue(dbClient, activityString, InstanceAndAppValue.Key.ToString(), "NAME_TYPE_CODE_STRINGS", InstanceAndAppValue.Value.ToString(), "-101"));

            }
            else
            {
                activity.Append(string.Format("Key Name for agent {0}, already exists", InstanceAndAppValue.Key.ToString()));
            }
            return activity.ToString();
        }

        /// <summary>
        /// Builds the combined string from the old values. Example: PATIENT_NAME_TYPE "L" and
        /// MOTHERS_MAIDEN_NAME_TYPE "M" give
        /// "{[PatientName=L]}{[NextOfKinName=L]}{[OrderEnteredBy=L]}{[OrderingProvider=L]}{[InsuredsName=L]}{[GuarantorsName=L]}{[MothersMaidenName=M]}".
        /// A missing key, or one whose value is empty or only spaces, leaves the matching fields
        /// empty.
        /// </summary>
        private static string PopulateNewOptionValue(DatabaseClient dbClient, Dictionary<string, string> KeyAndOption, string instanceName)
        {
            string activityString = string.Empty;
            if (KeyAndOption.ContainsKey("PATIENT_NAME_TYPE"))
            {
                if (string.IsNullOrEmpty(KeyAndOption["PATIENT_NAME_TYPE"].Trim()))
                {
                    activityString = "{[PatientName=]}{[NextOfKinName=]}{[OrderEnteredBy=]}{[OrderingProvider=]}{[InsuredsName=]}{[GuarantorsName=]}";
                }
                else
                {
                    // The patient value is trimmed once and copied into all six patient-related
                    // fields.
                    var value = KeyAndOption["PATIENT_NAME_TYPE"].Trim().ToString();
                    activityString = "{[PatientName=" + value + "]}{[NextOfKinName=" + value + "]}{[OrderEnteredBy=" + value + "]}{[OrderingProvider=" + value + "]}{[InsuredsName=" + value + "]}{[GuarantorsName=" + value + "]}";
                }
            }
            else
            {
                activityString = "{[PatientName=]}{[NextOfKinName=]}{[OrderEnteredBy=]}{[OrderingProvider=]}{[InsuredsName=]}{[GuarantorsName=]}";
            }

            // The maiden-name part is always appended after the six patient fields, so the string
            // always has seven pairs.
            if (KeyAndOption.ContainsKey("MOTHERS_MAIDEN_NAME_TYPE"))
            {
                if (string.IsNullOrEmpty(KeyAndOption["MOTHERS_MAIDEN_NAME_TYPE"].Trim()))
                {
                    activityString += "{[MothersMaidenName=]}";
                }
                else
                {
                    activityString += "{[MothersMaidenName=" + KeyAndOption["MOTHERS_MAIDEN_NAME_TYPE"].Trim().ToString() + "]}";
                }
            }
            else
            {
                activityString += "{[MothersMaidenName=]}";
            }
            return activityString;
        }

        /// <summary>
        /// Maps each configured instance to an app_name taken from rows holding either old option.
        /// </summary>
        private static Dictionary<string, string> GetAllInstanceName(DatabaseClient dbClient, List<string> namesOfAllAgentsFromConfig)
        {
            Dictionary<string, string> instanceNameAndAppName = new Dictionary<string, string>();
            // DISTINCT on the pair (instance_name, app_name) still allows one instance under two
            // app names; only the first app name found for an instance is kept.
            var query = "select distinct instance_name, app_name from configuration_options where key_name='MOTHERS_MAIDEN_NAME_TYPE' or key_name='PATIENT_NAME_TYPE'";
            using (SmartDataTable instanceNames = new SmartDataTable(query.ToString(), dbClient))
            {
                if (instanceNames.Count > 0)
                {
                    for (int i = 0; i <= instanceNames.Count - 1; i++)
                    {
                        if (namesOfAllAgentsFromConfig.Contains(instanceNames[i]["instance_name"].ToString())
                            && !instanceNameAndAppName.ContainsKey(instanceNames[i]["instance_name"].ToString()))
                        {
                            instanceNameAndAppName.Add(instanceNames[i]["instance_name"].ToString(), instanceNames[i]["app_name"].ToString());
                        }
                    }
                }
            }
            return instanceNameAndAppName;
        }

        /// <summary>
        /// Returns the instance's old option values keyed by key_name. The map has at most the two
        /// keys the query asks for, and it is empty when neither exists.
        /// </summary>
        private static Dictionary<string, string> GetOptionValuForNameType(DatabaseClient dbClient, string instanceName)
        {
            Dictionary<string, string> keyAndValues = new Dictionary<string, string>();
            var query = "select key_name, option_value from configuration_options where instance_name= @instanceName AND (key_name='MOTHERS_MAIDEN_NAME_TYPE' or key_name='PATIENT_NAME_TYPE')";
            using (SmartDataTable instanceNames = new SmartDataTable(query.ToString(), dbClient, new SmartParam("@instanceName", instanceName)))
            {
                if (instanceNames.Count > 0)
                {
                    for (int i = 0; i <= instanceNames.Count - 1; i++)
                    {
                        // A key stored under two app names for one instance is read once; the
                        // first value found is kept.
                        if (!keyAndValues.ContainsKey(instanceNames[i]["key_name"].ToString()))
                        {
                            keyAndValues.Add(instanceNames[i]["key_name"].ToString(), instanceNames[i]["option_value"].ToString());
                        }
                    }
                }
            }
            return keyAndValues;
        }
    }
}
