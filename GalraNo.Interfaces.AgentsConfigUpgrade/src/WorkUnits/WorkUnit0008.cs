/*
 * Replaces the text "[ICD=" with "[ICD9=" in stored coding-system strings. It reads the database
 * connection details from the shared configuration file and opens a client on them. The
 * replacement itself is left to AgentsOptionsUpgradeMgr.UpdateCodingSystemStrings. The result is
 * reported as an UpgradeActivity for version 5.8: Success with the returned text, or Error with
 * the exception message.
 */
using GalraNo.Data;
using GalraNo.Hie.Configuration;
using GalraNo.Interfaces.RosettaMgr;
using System;
using System.Xml.Linq;
using GalraNo.Core;

namespace GalraNo.Interfaces.AgentsConfigUpgrade.WorkUnits
{
    public class WorkUnit0008 : IWorkUnit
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

                // The client is disposed when the block ends, whether the update returns or
                // throws.
                using (DatabaseClient dbClient = new DatabaseClient(new InstanceMgr("RosettaMgr"), configMgr.Database.DSN, configMgr.Database.UserID, configMgr.Database.Password))
                {

                    tempActivity = UpdateCodingSystemStrings(dbClient, "[ICD=", "[ICD9=");
                    activity += tempActivity;
                }
            }
            catch (Exception ex)
            {
                // Any failure, from loading the configuration to the update itself, ends up here.
                // Only its message is kept.
                return new UpgradeActivity(ActivityIndicator.Error, 5.8, ex.Message) { DateStarted = start, DateEnded = System.DateTime.Now };
            }


            return new UpgradeActivity(ActivityIndicator.Success, 5.8, activity) { DateStarted = start, DateEnded = System.DateTime.Now };
        }

        private string UpdateCodingSystemStrings(DatabaseClient dbClient, string oldValue, string newValue)
        {
            return AgentsOptionsUpgradeMgr.UpdateCodingSystemStrings(dbClient, oldValue, newValue);
        }
    }
}
