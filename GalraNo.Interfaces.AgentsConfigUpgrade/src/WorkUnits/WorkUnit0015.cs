/*
 * Fills in the missing external-system name on external ID entries stored in each agent's
 * IDSettings option. UpGradeIdSetting reads every IDSettings row and hands each row to
 * ProcessIdSetting. ProcessIdSetting keeps only rows whose instance matches an agent named in the
 * configuration file. UpgradeExternalIdSetting parses the option into an IDCollection, patches the
 * blank entries from the agent's External_System_Name option, and writes the re-serialized
 * collection back. The reports returned by the update helper are concatenated into the
 * description. Any exception yields a Failed activity with the message, the stack trace and the
 * inner message.
 */
using System;
using System.Collections.Generic;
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
    public class WorkUnit0015 : IWorkUnit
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
                    // The helper's report becomes the whole description; nothing else is appended.
                    activity = UpGradeIdSetting(dbClient, namesOfAllAgentsFromConfig);
                }
            }
            catch (Exception ex)
            {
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
                Description = activity
            };
        }
        /// <summary>
        /// The table is disposed in the finally block, so it is released even when processing one
        /// row throws.
        /// </summary>
        private string UpGradeIdSetting(DatabaseClient dbClient, List<string> namesOfAllAgentsFromConfig)
        {
            string activity = string.Empty;
            // The LEFT JOIN keeps IDSettings rows that have no matching interface id. The key name
            // is bound as a parameter rather than concatenated into the SQL.
            var configurationTable = new SmartDataTable("SELECT instance_name, app_name, i.agent_type, key_name, option_value FROM configuration_options c LEFT JOIN intrf_interface_ids i ON c.instance_name = i.interface_name  WHERE key_name = @keyName ", dbClient, new SmartParam("@keyName", "IDSettings"));
            try
            {
                for (int i = 0; i < configurationTable.Count; i++)
                {
                    activity += ProcessIdSetting(configurationTable[i], dbClient, namesOfAllAgentsFromConfig);
                }
            }
            finally
            {
                if (configurationTable != null) configurationTable.Dispose();
            }
            return activity;
        }
        /// <summary>
        /// The comparison ignores case, so "AgentA" in the configuration matches an "agenta"
        /// instance. If the list names the same agent twice, the row is processed once per match.
        /// </summary>
        private string ProcessIdSetting(SmartRow row, DatabaseClient dbClient, List<string> namesOfAllAgentsFromConfig)
        {
            string activity = string.Empty;
            foreach (var name in namesOfAllAgentsFromConfig)
            {

                if (string.Compare(name, row["instance_name"].ToString(), true) == 0)
                {
                   
                    var optionValue = row["option_value"].ToString();
                    // Items parsed from the option's raw string are changed in place, which lets
                    // SerializeThis pick up the edits.
                    var idcollection = new IDCollection(optionValue);
                    activity+=UpgradeExternalIdSetting(idcollection, dbClient, row["app_name"].ToString(),row["instance_name"].ToString());
                }

            }
            return activity;
        }


        /// <summary>
        /// The whole collection is serialized and written after each fixed item. For example, an
        /// agent with two blank external items gets two writes, and the second write contains both
        /// fixes. The report gains one entry per write.
        /// </summary>
        private string UpgradeExternalIdSetting(IDCollection idcollection, DatabaseClient dbClient, string appName, string instanceName)
        {
            string activity = string.Empty;
            string optionValue;

            foreach (IDItem idItem in idcollection)
            {

              
                    if (idItem.IDType == IDType.External)
                    {

                        // Only null or empty counts as missing; a whitespace-only ExtSystem is
                        // left as is.
                        if (idItem.ExtSystem == null || idItem.ExtSystem == string.Empty)
                        {
                            // The replacement name is looked up with the row's app name and
                            // instance name. Every blank item of the same agent therefore receives
                            // the same value.
                            idItem.ExtSystem = AgentsOptionsUpgradeMgr.GetOptionValue(dbClient, appName, instanceName, "External_System_Name");
                            optionValue = idcollection.SerializeThis();
                            activity += AgentsOptionsUpgradeMgr.UpdateOptionValue(dbClient, optionValue, instanceName, "IDSettings");
                        }
                    }
                

            }


            return activity;
        }


    }
}
