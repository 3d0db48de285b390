/*
 * Ensures the practice_misc database table has a single_base_unit_enc_ind column, adding it when
 * absent. ExecuteWorkUnit loads the configuration file, builds a DatabaseClient from its database
 * settings and passes it to AddPotentiallyMissingColumnToTable, which runs one conditional ALTER
 * statement. Any exception, including the wrapped one from the helper, becomes an Error activity;
 * otherwise the helper's status text is returned with OK.
 */
using System;
using System.Linq;
using System.Text;
using System.Xml.Linq;
using GalraNo.Core;
using GalraNo.Data;
using GalraNo.Hie.Configuration;
using GalraNo.Interfaces.RosettaMgr;

namespace GalraNo.Interfaces.AgentsConfigUpgrade.WorkUnits
{
    /// <summary>
    /// Adds practice_misc.single_base_unit_enc_ind if missing
    /// </summary>
    public class WorkUnitUpgradePracticeMiscTableIfNeeded : IWorkUnit
    {

        public UpgradeActivity ExecuteWorkUnit(XDocument xDocument)
        {
            // Captured before any work so success and error results report the same start time.
            DateTime dateStarted = DateTime.Now;
            ActivityIndicator activityIndicator = ActivityIndicator.OK;
            string message = string.Empty, statusMessage = string.Empty;

            try
            {
                ConfigManager configManager = new ConfigManager(ConfigFilePath.Instance.FilePath);
                configManager.Load();

                if (message.IndexOf("User cancelled") != -1)
                {
                    // need to display cancellation text
                    return new UpgradeActivity(ActivityIndicator.UserCancelled, 0d, message)
                    {
                        DateStarted = dateStarted,
                        DateEnded = System.DateTime.Now
                    };
                }

                // Connection settings come from the Database section of the configuration loaded
                // above.
                DatabaseClient dbClient = new DatabaseClient(new InstanceMgr("RosettaMgr"), configManager.Database.DSN, configManager.Database.UserID, configManager.Database.Password);

                using (dbClient)
                {
                    statusMessage = AddPotentiallyMissingColumnToTable(dbClient);
                    message += statusMessage;
                }               
            }
            catch (Exception ex)
            {
                // Errors carry the same 5.8 value as success, with the exception message in place
                // of the status text.
                return new UpgradeActivity(ActivityIndicator.Error, 5.8, ex.Message)
                {
                    DateStarted = dateStarted,
                    DateEnded = System.DateTime.Now
                };
            }

            return new UpgradeActivity(activityIndicator, 5.8, message)
            {
                DateStarted = dateStarted,
                DateEnded = System.DateTime.Now
            };
        }

        /// <summary>
        /// Adds column to table
        /// </summary>
        private string AddPotentiallyMissingColumnToTable(DatabaseClient dbClient)
        {
            string message = "Adding potentially missing column practice_misc table";

            try
            {
                // The INFORMATION_SCHEMA check makes the statement repeatable: once the column
                // exists, rerunning the upgrade changes nothing.
                StringBuilder sql = new StringBuilder("IF NOT EXISTS(SELECT TOP 1 1 FROM INFORMATION_SCHEMA.COLUMNS");
                sql.Append(" WHERE [TABLE_NAME] = 'practice_misc' AND [COLUMN_NAME] = 'single_base_unit_enc_ind')");
                // NOT NULL is paired with DEFAULT 'N' so existing rows receive a value when the
                // column is added.
                sql.Append(" BEGIN ALTER TABLE [practice_misc] ADD single_base_unit_enc_ind char (1) NOT NULL DEFAULT 'N' END");

                using (dbClient)
                {
                    dbClient.ExecuteNonQuery(sql.ToString());
                }
            }
            catch (Exception ex)
            {
                // The wrapper keeps only the original message, prefixed with the method name;
                // ExecuteWorkUnit then reports it as an Error.
                throw new Exception($"AddPotentiallyMissingColumntoTable thrown unexpected exception: {ex.Message}");
            }

            // The same text is returned whether or not the column was added, since the statement
            // does not report which case occurred.
            return message;
        }
    }
}
