/*
 * Sets up ID settings for CCD and document export agents in the interface engine's database. The
 * connection string comes from the gateway configuration, and all work runs on one connection
 * inside one transaction. First, every agent of a listed export type that already has an
 * IDSettings option gets its first ProviderId entry rewritten to LocalId. Then, for two of those
 * agent types, if no agent of that type has IDSettings yet, every interface of that type gets a
 * new option holding a single LocalId entry. Any exception rolls the whole batch back and is
 * reported as a Failure activity.
 */
using System;
using System.Collections.Generic;
using System.Data.SqlClient;
using System.Linq;
using System.Text;
using System.Transactions;
using GalraNo.Hie.Configuration.ExtensibilityPoints;
using GalraNo.Hie.Configuration;
using GalraNo.Hie.Configuration.Attributes;
using GalraNo.Hie.Configuration.ProgressReporters;
using GalraNo.Hie.Core.Extensions;
using GalraNo.Interfaces.RosettaMgr.IDOptions;

namespace GalraNo.Hie.Gateway.Configuration.UpgradeUnits.v58
{
    /// <summary>
    /// Moves the 5.8.0 schema from 1.18 to 1.19, and the activities built below report 1.19 to
    /// match.
    /// </summary>
    [Upgrade("5.8.0", 1.18, "5.8.0", 1.19, "E73181CE-CBC4-4833-9375-893FC6EB319D"
       , Description = "Default IDSetting option to 'PersonNbr'")]
    public class UpgradeUnit040: BaseUpgradeUnit
    {
        #region IUpgradeUnit Members

        /// <summary>
        /// Only the gateway configuration document is used, and only for its connection string. The
        /// result is always a one-item list holding either a Success or a Failure activity.
        /// </summary>
        public override List<UpgradeActivity> ExecuteInternal(List<DocumentWithMetadata> configDocuments, IProgressReporter progressReporter)
        {
            // Captured before any database work, so the reported start time covers connecting and
            // querying.
            DateTime started = DateTime.Now;
            var gatewayConfigDoc = GetConfig(configDocuments, GalraNo.Hie.Configuration.Versioning.VersionedDocumentType.GatewayConfiguration);
            return DefaultProviderIdOption(started, gatewayConfigDoc).AsList();
        }

        #endregion
        #region Private Methods

        /// <summary>
        /// Performs the whole database change and turns its outcome into an activity. No exception
        /// escapes: anything thrown, from reading the connection string through the last insert,
        /// becomes a Failure.
        /// </summary>
        private UpgradeActivity DefaultProviderIdOption(DateTime started, DocumentWithMetadata configDocument)
        {
            try
            {
                var connectionString = GetConnectionString(configDocument);

                // The connection is opened inside this scope, so it enlists in the ambient
                // transaction. If ts.Complete() is never reached, disposing the scope rolls back
                // every update and insert made below.
                using (var ts = new TransactionScope())
                {
                    using (SqlConnection cn = new SqlConnection(connectionString))
                    {
                        cn.Open();
                        // The full instance list is read, and its reader closed, before any update
                        // starts. The same connection can then run the per-instance commands.
                        // Duplicate instance names from the join are not removed.
                        var agentsList = GetAgentsToUpdate(cn);


                        foreach (string instance in agentsList)
                        {
                            UpdateAgentInfo(instance, cn);  
                        }

                        // This check is per agent type, not per instance. If even one interface of
                        // this type already has IDSettings, the type is skipped entirely and none
                        // of its other interfaces get a new option.
                        if (!IsIDSettingOptionExists(cn, "CCD Locked Encounter Export Exchange"))                        
                            InsertIDSettingsOption(cn, "CCD Locked Encounter Export Exchange");

                        if (!IsIDSettingOptionExists(cn, "CCD Locked Encounter TCP/IP Export Agent"))
                            InsertIDSettingsOption(cn, "CCD Locked Encounter TCP/IP Export Agent");
                  
                    }

                    

                    // Reached only if every update and insert succeeded. This commits all of them
                    // together when the scope is disposed.
                    ts.Complete();
                }
            }
            catch (Exception)
            {
                // The using blocks have already disposed the scope without completion, so nothing
                // is committed. The exception details are dropped, and only this fixed message is
                // reported.
                return new UpgradeActivity(ActivityIndicator.Failure, 1.19, "5.8.0", "Unable to default IDSetting option to 'PersonNbr'.")
                {
                    DateStarted = started,
                    DateEnded = DateTime.Now
                };
            }

            return new UpgradeActivity(ActivityIndicator.Success, 1.19,"5.8.0","Default IDSetting option to 'PersonNbr' for agents generating CCD.")
                    {
                        DateStarted = started,
                        DateEnded = DateTime.Now
                    };
        }

        /// <summary>
        /// Inserts an IDSettings option under the "Rosetta Interface Engine" app name for every
        /// interface whose agent_type equals the argument. The name is read from
        /// intrf_interface_ids, so interfaces with no existing configuration rows are included.
        /// </summary>
        private static void InsertIDSettingsOption(SqlConnection connection, string agentType)
        {
            var instanceNames = new List<string>();
            var commandText = "select interface_name from intrf_interface_ids where agent_type = @agentType";
            var command = new SqlCommand(commandText) { Connection = connection };
            command.Parameters.AddWithValue("@agentType", agentType);
            SqlDataReader reader = command.ExecuteReader();

            while(reader.Read())
            {
                instanceNames.Add(reader[0].ToString());
            }

            // The reader must be closed before the insert commands run on the same connection,
            // which is why all names are buffered into a list first.
            reader.Close();

            foreach (string instance in instanceNames)
            {
                // A new collection is built for each interface, holding exactly one LocalId item.
                // It is then serialized into option_value.
                var idSettings = new IDCollection(string.Empty) {new IDItem(IDType.LocalId)};
                // created_by and modified_by are written as the literal 0, not taken from any
                // user.
                var insertSql = "insert into configuration_options(app_name, instance_name, key_name, option_value, created_by, modified_by) values(@appName,@instanceName,@keyName,@optionValue,0,0)";
                command = new SqlCommand(insertSql) { Connection = connection };
                command.Parameters.AddWithValue("@appName", "Rosetta Interface Engine");
                command.Parameters.AddWithValue("@instanceName", instance);
                command.Parameters.AddWithValue("@keyName", "IDSettings");
                command.Parameters.AddWithValue("@optionValue", idSettings.SerializeThis());
                command.ExecuteNonQuery();
            }
        }

        /// <summary>
        /// Rewrites one instance's IDSettings in place. The lookup matches on instance_name and
        /// key_name only, not on app_name, and if several rows match, only the first row read is
        /// parsed.
        /// </summary>
        private static void UpdateAgentInfo(string instanceName, SqlConnection connection)
        {
            var selectCommand = "select option_value from configuration_options where instance_name = @instanceName and key_name = @keyName";
            var command = new SqlCommand(selectCommand) { Connection = connection };
            command.Parameters.AddWithValue("@instanceName", instanceName);
            command.Parameters.AddWithValue("@keyName", "IDSettings");
            using (var reader = command.ExecuteReader())
        {
            // If the instance has no IDSettings row, nothing is changed.
            if (reader.Read())
            {
                var idsettings = new IDCollection(reader["option_value"].ToString());
                // The reader is closed before the UPDATE runs, because the connection cannot
                // execute a second command while this reader is still open.
                reader.Close();

                // Only the first ProviderId item is converted because of the break. For example,
                // the sequence ProviderId, LocalId, ProviderId becomes LocalId, LocalId,
                // ProviderId.
                foreach (IDItem item in idsettings.Where(item => item.IDType == IDType.ProviderId))
                {
                    item.IDType = IDType.LocalId;
                    selectCommand = "Update configuration_options set option_value = @optionValue where instance_name = @instanceName and key_name = @keyName";
                    command = new SqlCommand(selectCommand) { Connection = connection };
                    // The whole collection is re-serialized, so all items other than the converted
                    // one are written back unchanged.
                    command.Parameters.AddWithValue("@optionValue", idsettings.SerializeThis());
                    command.Parameters.AddWithValue("@instanceName", instanceName);
                    command.Parameters.AddWithValue("@keyName", "IDSettings");
                    command.ExecuteNonQuery();
                    break;
                }
            }
        }
        }

        /// <summary>
        /// Collects the instance names to update: interfaces of the listed CCD and document export
        /// agent types that already have a "Rosetta Interface Engine" IDSettings row. Only
        /// instance_name is read from each row.
        /// </summary>
        private static IEnumerable<string> GetAgentsToUpdate(SqlConnection connection)
        {
            var instanceNames = new List<string>();
            var commandText = new StringBuilder();
            commandText.Append("select cp.instance_name, ids.agent_type, cp.option_value, cp.key_name from dbo.configuration_options cp ");
            commandText.Append(" join intrf_interface_ids ids on cp.instance_name = ids.interface_name ");
            commandText.Append(" where cp.app_name='Rosetta Interface Engine' and cp.key_name='IDSettings' ");
            commandText.Append(" and ids.agent_type in('CCD Locked Encounter File Export Agent' ,");
            commandText.Append(" 'CCD Locked Encounter HTTP Export Agent', ");
            commandText.Append(" 'CCD Export Webservice', ");
            commandText.Append(" 'CCD Export Exchange' , ");
            commandText.Append(" 'CCD Export File' , ");
            commandText.Append(" 'CCD Locked Encounter Export Exchange' , ");
            commandText.Append(" 'CCD Locked Encounter TCP/IP Export Agent' , ");
            commandText.Append(" 'Document Export IHE')");
            var command = new SqlCommand(commandText.ToString())  ;
            command.Connection = connection;
            SqlDataReader reader = command.ExecuteReader();
            while (reader.Read())
            {
                instanceNames.Add(reader["instance_name"].ToString());
            }
            reader.Close();
            return instanceNames;
        }

        private static bool IsIDSettingOptionExists(SqlConnection connection, string instanceName)
        {
            var commandText = new StringBuilder();
            commandText.Append("select cp.instance_name, ids.agent_type, cp.option_value, cp.key_name from dbo.configuration_options cp ");
            commandText.Append(" join intrf_interface_ids ids on cp.instance_name = ids.interface_name ");
            commandText.Append(" where cp.app_name='Rosetta Interface Engine' and cp.key_name='IDSettings' ");
            commandText.Append(" and ids.agent_type = @agentType");
            var command = new SqlCommand(commandText.ToString()) { Connection = connection };
            command.Parameters.AddWithValue("@agentType", instanceName);
            var reader = command.ExecuteReader();
            // Only the presence of rows matters here, and no row content is read.
            bool retVal = reader.HasRows;
            reader.Close();
            return retVal;
        }
        #endregion
    }
}
