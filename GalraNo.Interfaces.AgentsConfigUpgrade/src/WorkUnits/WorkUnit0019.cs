/*
 * Adds the value "{[UserIdentifierAssigningAuthority=" to the coding-system strings of the agents
 * named in the configuration file. It does this by forwarding to
 * AgentsOptionsUpgradeMgr.AddNewValueToCodingSystemStrings with one open database client. The
 * helper's report becomes the description. Any exception produces a Failed activity whose
 * description is the exception message only.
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
    public class WorkUnit0019 : IWorkUnit
    {
        public UpgradeActivity ExecuteWorkUnit(XDocument xDocument)
        {
            DateTime startedOn = DateTime.Now;
            string activity = string.Empty;
            string codingSystemStringActivity = string.Empty;

            try
            {
                ConfigManager configFile = new ConfigManager(ConfigFilePath.Instance.FilePath);
                configFile.Load();

                List<string> namesOfAllAgentsFromConfig = AgentsOptionsUpgradeMgr.GetNamesOfAllAgentsInConfigFile(configFile);

                using (var dbClient = new DatabaseClient(new InstanceMgr("RosettaMgr"), configFile.Database.DSN, configFile.Database.UserID, configFile.Database.Password))
                {
                    // The value is passed exactly as written, with an opening brace pair and no
                    // closing "]}". Where and how it is inserted is decided entirely by the shared
                    // helper.
                    codingSystemStringActivity = AddNewValueToCodingSystemStrings(dbClient, "{[UserIdentifierAssigningAuthority=" , namesOfAllAgentsFromConfig);
                   activity += codingSystemStringActivity;
                }
            }
            catch (Exception ex)
            {
                return new UpgradeActivity(ActivityIndicator.Failed, UpgradeVersion: 5.8, Description: ex.Message) { DateStarted = startedOn, DateEnded = DateTime.Now };

            }
            return new UpgradeActivity(ActivityIndicator.Success, UpgradeVersion: 5.8, Description: activity) { DateStarted = startedOn, DateEnded = DateTime.Now };
        }

        /// <summary>
        /// A thin wrapper that forwards its arguments unchanged and returns the helper's report.
        /// </summary>
        private string AddNewValueToCodingSystemStrings(DatabaseClient dbClient, string valueToAdd, List<string> namesOfAllAgentsFromConfig)
        {
            return AgentsOptionsUpgradeMgr.AddNewValueToCodingSystemStrings(dbClient,valueToAdd,namesOfAllAgentsFromConfig);
        }

    }
}
