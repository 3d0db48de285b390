namespace GalraNo.Interfaces.AgentsConfigUpgrade.WorkUnits
{
    using System;
    using GalraNo.Core;
    using GalraNo.Data;
    using GalraNo.Hie.Configuration;
    using System.Xml.Linq;
    using GalraNo.Interfaces.RosettaMgr;
    using System.Text;

    /// <summary>
    /// Workunit for adding PersonRaceInsert/PersonRaceUpdate  subscription to interface with personInsert/personUpdate subscription
    /// </summary>
    public class WorkUnit0006 : IWorkUnit
    {
        #region Public methods

        /// <summary>
        /// This is a required method which executes the work unit logic against the xml contents.
        /// </summary>
        /// <param name="xDocument">Xml contents to process.</param>
        /// <returns>Result of the work unit execution.</returns>
        public UpgradeActivity ExecuteWorkUnit(XDocument xDocument)
        {
            // Create the start date for the return value of this work unit
            DateTime upgradeStartDate = DateTime.Now;

            // Default value
            string activity = string.Empty;
            string newActivity = string.Empty;
            try
            {
                // Access the RosettaMgr configuration file.
                ConfigManager configMgr = new ConfigManager(ConfigFilePath.Instance.FilePath);

                // Open and load.
                configMgr.Load();

                using (DatabaseClient dbClient = new DatabaseClient(new InstanceMgr("RosettaMgr"), configMgr.Database.DSN, configMgr.Database.UserID, configMgr.Database.Password))
                {
                    newActivity = UpdateIntrfSubscriptionsForMultipleRace(dbClient);
                    activity += newActivity;
                }
            }
            catch (Exception ve)
            {
                // Return the results and set the activity indicator to "bad" since an exception has taken place.
                return new UpgradeActivity(ActivityIndicator.Bad, 5.8, ve.Message)
                {
                    DateStarted = upgradeStartDate,
                    DateEnded = DateTime.Now
                };

            }

            // Return the work unit results
            return new UpgradeActivity(ActivityIndicator.Success, 5.8, activity)
            {
                DateStarted = upgradeStartDate,
                DateEnded = DateTime.Now
            };
        }
        #endregion

        #region Private methods

        /// <summary>
        /// For each agent which contains event personInset/PersonUpdate, add PersonRaceInsert/PersonRaceUpdate
        /// </summary>
        private string UpdateIntrfSubscriptionsForMultipleRace(DatabaseClient dbClient)
        {
            string retValue = string.Empty;
            // Insert must run before Update. Each query reads intrf_subscriptions, so the
            // subscriptions added by one step do not affect the other.
            retValue = retValue + AddPersonRaceInsertEvent(dbClient);
            retValue = retValue + AddPersonRaceUpdateEvent(dbClient);
            return retValue;
        }

        private string AddPersonRaceInsertEvent(DatabaseClient dbClient)
        {
            string retValue = string.Empty;
            StringBuilder sbSql = new StringBuilder();
            sbSql.Append("SELECT agent_name ");
            sbSql.Append("FROM intrf_subscriptions ");
            // Selects agents subscribed to personInsert that lack PersonRaceInsert, so a second
            // run adds nothing. An agent with several personInsert rows is returned once for each
            // row.
            sbSql.Append("WHERE event IN ('personInsert') ");
            sbSql.Append("AND agent_name NOT IN ");
            sbSql.Append("(SELECT agent_name ");
            sbSql.Append("FROM intrf_subscriptions ");
            sbSql.Append("WHERE event IN ('PersonRaceInsert')) ");


            using (SmartDataTable dt = new SmartDataTable(sbSql.ToString(), dbClient))
            {
                for (int i = 0; i < dt.Count; i++)
                {
                    retValue = retValue + AgentsOptionsUpgradeMgr.AddEvent(dbClient, dt[i]["agent_name"].ToString(), "PersonRaceInsert");
                }
            }

            return retValue;
        }

        private string AddPersonRaceUpdateEvent(DatabaseClient dbClient)
        {
            string retValue = string.Empty;
            StringBuilder sbSql = new StringBuilder();
            sbSql.Append("SELECT agent_name ");
            sbSql.Append("FROM intrf_subscriptions ");
            // Selects agents with personUpdate that lack PersonRaceUpdate.
            sbSql.Append("WHERE event IN ('personUpdate') ");
            sbSql.Append("AND agent_name NOT IN ");
            sbSql.Append("(SELECT agent_name ");
            sbSql.Append("FROM intrf_subscriptions ");
            sbSql.Append("WHERE event IN ('PersonRaceUpdate')) ");

            using (SmartDataTable dt = new SmartDataTable(sbSql.ToString(), dbClient))
            {
                for (int i = 0; i < dt.Count; i++)
                {
                    retValue = retValue + AgentsOptionsUpgradeMgr.AddEvent(dbClient, dt[i]["agent_name"].ToString(), "PersonRaceUpdate");
                    // PersonRaceDelete is added along with PersonRaceUpdate. It is not checked
                    // for, so an agent that already has it can get it again.
                    retValue = retValue + AgentsOptionsUpgradeMgr.AddEvent(dbClient, dt[i]["agent_name"].ToString(), "PersonRaceDelete");
                }
            }

            return retValue;
        }

        #endregion
    }
}
