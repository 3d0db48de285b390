/*
 * Replaces each configured agent's Use_Location_Xref option with a Location_ID_Option. The new
 * value depends on whether the old option was "Yes". AddNewLocationIDOption fetches every database
 * row with the old key and keeps those whose instance appears in the configuration file's agent
 * list. ProcessAgentOption maps the old value to a new one, and a shared helper renames the key
 * and sets the value in a single call. The per-agent reports are concatenated into the
 * description.
 */
using System;
using System.Collections.Generic;
using System.Linq;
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
    public class WorkUnit0020 : IWorkUnit
    {


        public UpgradeActivity ExecuteWorkUnit(XDocument xDocument)
        {
            DateTime startedOn = DateTime.Now;
            string activity = string.Empty;
            string locationActivity = string.Empty;
            try
            {

               
                ConfigManager configFile = new ConfigManager(ConfigFilePath.Instance.FilePath);

                configFile.Load();

                List<string> namesOfAllAgentsFromConfig = AgentsOptionsUpgradeMgr.GetNamesOfAllAgentsInConfigFile(configFile);

                using (var dbClient = new DatabaseClient(new InstanceMgr("RosettaMgr"), configFile.Database.DSN, configFile.Database.UserID, configFile.Database.Password))
                {
                    locationActivity =AddNewLocationIDOption(dbClient, namesOfAllAgentsFromConfig);
                    activity += locationActivity;
                }
            }
            catch (Exception ex)
            {
                return new UpgradeActivity(ActivityIndicator.Failed, UpgradeVersion: 5.8, Description: ex.Message) { DateStarted = startedOn, DateEnded = DateTime.Now };
            }
            return new UpgradeActivity(ActivityIndicator.Success, UpgradeVersion: 5.8, Description: activity) { DateStarted = startedOn, DateEnded = DateTime.Now };
        }

        private string AddNewLocationIDOption(DatabaseClient dbClient, List<string> namesOfAllAgentsFromConfigFile)
        {
            // Every agent's row with this key comes back from the database; the configuration list
            // filters them below.
            SmartDataTable allRowsWithUseLocationXref = AgentsOptionsUpgradeMgr.GetAllDataBaseAgentWithGivenKeyNameValue(dbClient, "Use_Location_Xref");

            string activity = string.Empty;
            for (int i = 0; i<allRowsWithUseLocationXref.Count;i++)
            {
                string currentInstanceName = allRowsWithUseLocationXref[i]["instance_name"].ToString();
                // List.Contains uses ordinal, case-sensitive equality, so an instance whose casing
                // differs from the configuration entry is skipped.
                if (namesOfAllAgentsFromConfigFile.Contains(currentInstanceName))
                {
                    activity += ProcessAgentOption(dbClient, allRowsWithUseLocationXref[i]["option_value"].ToString(), currentInstanceName);
                }
            }
            return activity;
        }

        private string ProcessAgentOption(DatabaseClient dbClient, string oldAgentOptionValue, string instanceName)
        {
            // The test is exact and case-sensitive. "Yes" gives "{[External Location ID]}", while
            // "yes", "YES", "Yes " or an empty value all give "{[Location GUID]}".
            string defaultOption = oldAgentOptionValue.Equals("Yes")
                ? "{[External Location ID]}"
                : "{[Location GUID]}";

            return ReplaceLocationXrefOptionWithLocationIdOption(dbClient,  instanceName, defaultOption);
        }

     
        private string ReplaceLocationXrefOptionWithLocationIdOption(DatabaseClient dbClient, string instanceName,
            string defaultOption)
        {
            // Argument order is new value, instance, new key name, then the old key name being
            // replaced.
            return AgentsOptionsUpgradeMgr.UpdateKeyNameAndOptionValue(dbClient, defaultOption, instanceName,
                "Location_ID_Option", "Use_Location_Xref");
            
        }
    }
}
