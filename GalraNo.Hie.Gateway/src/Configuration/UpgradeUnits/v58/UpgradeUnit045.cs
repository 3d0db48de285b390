/*
 * Points the code table and master list cross-reference options of every CCD-related agent at the
 * C32 external system. It does this by writing rows to the configuration_options table in the
 * database named in the gateway Web.config. ExternalSystemIdOption opens one connection inside a
 * TransactionScope and asks GetAffectedAgents for the interface names of agents of the listed
 * types. It then calls ProcessOption twice per agent, once for each option key; ProcessOption
 * updates an existing row or inserts a new one. The writes for all agents therefore commit
 * together or not at all.
 */
using System;
using System.Collections.Generic;
using System.Data.SqlClient;
using System.Text;
using System.Transactions;
using GalraNo.Core.Extensions;
using GalraNo.Hie.Configuration;
using GalraNo.Hie.Configuration.Attributes;
using GalraNo.Hie.Configuration.ProgressReporters;
using GalraNo.Hie.Configuration.Versioning;
using GalraNo.Interfaces.DTL.ExternalSystem;

namespace GalraNo.Hie.Gateway.Configuration.UpgradeUnits.v58
{
    [Upgrade("5.8.0", 1.23, "5.8.0", 1.24, "4B4BA748-6CCC-4B8A-B25F-7D2A16DFF5AE", Description = "Migrating CCD agents to use the 'C32' external system for code_tables and mstr_lists cross references.")]
    public class UpgradeUnit045 : BaseUpgradeUnit
    {
        /// <summary>
        ///     Executes this instance of the upgrade unit
        /// </summary>
        /// <param name="configDocuments">The configuration documents.</param>
        /// <param name="progressReporter">The progress reporter.</param>
        /// <returns>List{UpgradeActivity}.</returns>
        public override List<UpgradeActivity> ExecuteInternal(
            List<DocumentWithMetadata> configDocuments,
            IProgressReporter progressReporter)
        {
            var started = DateTime.Now;

            // get a reference to the gateway's Web.config
            DocumentWithMetadata gatewayWebConfig = GetConfig(configDocuments, VersionedDocumentType.WEB);

            // create the upgrade activity list
            var upgradeActivities = new List<UpgradeActivity>
                {
                    ExternalSystemIdOption(started, gatewayWebConfig)
                };

            // return the list of upgrade activities
            return upgradeActivities;
        }

        /// <summary>
        /// Any exception, from reading the connection string through the last write, becomes an
        /// ERROR activity. Because scope.Complete is then never reached, disposing the scope rolls
        /// back the work already done.
        /// </summary>
        private UpgradeActivity ExternalSystemIdOption(DateTime started, DocumentWithMetadata configDocument)
        {
            try
            {
                var connectionString = GetConnectionString(configDocument);

                using (var scope = new TransactionScope())
                {
                    // Opened inside the scope, so the connection enlists in the ambient
                    // transaction and every command below runs within it.
                    using (var connection = new SqlConnection(connectionString))
                    {
                        connection.Open();

                        // The reader in GetAffectedAgents is closed before this returns, which
                        // frees the connection for the per-agent commands.
                        var agentNames = GetAffectedAgents(connection);

                        foreach (var agentName in agentNames)
                        {
                            ProcessOption(connection, agentName, "Code_Tables_External_System_Name");
                            ProcessOption(connection, agentName, "Mstr_lists_External_System_Name");
                        }
                    }
                    // Marks the transaction for commit, which happens when the scope is disposed.
                    // An empty agent list still reaches here and commits nothing.
                    scope.Complete();
                }
            }
            catch (Exception)
            {
                return new UpgradeActivity(ActivityIndicator.ERROR, 1.24, "5.8.0", "Unable to migrate CCD agents to use the 'C32' external system for code_tables and mstr_lists cross references.")
                {
                    DateStarted = started,
                    DateEnded = DateTime.Now
                };
            }

            return new UpgradeActivity(ActivityIndicator.OK, 1.24, "5.8.0", "Successfully migrated CCD agents to use the 'C32' external system for code_tables and mstr_lists cross references.")
            {
                DateStarted = started,
                DateEnded = DateTime.Now
            };
        }

        /// <summary>
        /// Upserts one option for one agent. A select by instance and key decides between update
        /// and insert, then a second parameterised command writes the value.
        /// </summary>
        private static void ProcessOption(SqlConnection connection, string agentName, string optionName)
        {
            var sql = "select * from configuration_options where instance_name = @agentName AND key_name = @optionName";

            var sqlCommand = new SqlCommand(sql) { Connection = connection };
            sqlCommand.Parameters.AddWithValue("@agentName", agentName);
            sqlCommand.Parameters.AddWithValue("@optionName", optionName);
            bool rowExists;
            // Only whether any row exists matters, and the reader is disposed before the next
            // command runs on the same connection.
            using (var reader = sqlCommand.ExecuteReader())
            {
                rowExists = reader.HasRows;
            }

            if (rowExists)
            {
                sql = "update configuration_options set option_value = @optionValue WHERE app_name = @appName AND instance_name = @agentName AND key_name = @optionName";
            }
            else
            {
                // created_by and modified_by are written as 0, and app_name comes from the same
                // parameter the update uses.
                sql = "insert into configuration_options (app_name, instance_name, key_name, option_value, created_by, modified_by) values(@appName, @agentName, @optionName, @optionValue, 0, 0)";
            }
            sqlCommand = new SqlCommand(sql) { Connection = connection };
            sqlCommand.Parameters.AddWithValue("@appName", "Rosetta Interface Engine");
            sqlCommand.Parameters.AddWithValue("@agentName", agentName);
            sqlCommand.Parameters.AddWithValue("@optionName", optionName);
            // The doubled braces are escapes, so a system name X is stored as {[X]}.
            sqlCommand.Parameters.AddWithValue("@optionValue", string.Format("{{[{0}]}}", C32.Name));
            sqlCommand.ExecuteNonQuery();
        }

        /// <summary>
        /// Returns the interface_name of every row in intrf_interface_ids whose agent_type is one
        /// of the eight listed CCD and IHE export types. The list is fixed in the SQL text and
        /// takes no parameters.
        /// </summary>
        private static IEnumerable<string> GetAffectedAgents(SqlConnection connection)
        {
            var result = new List<string>();

            var sqlStatement = new StringBuilder();
            sqlStatement.Append("select interface_name FROM intrf_interface_ids where agent_type IN (");
            sqlStatement.Append("'CCD Locked Encounter File Export Agent', ");
            sqlStatement.Append("'CCD Locked Encounter HTTP Export Agent', ");
            sqlStatement.Append("'CCD Locked Encounter Export Exchange', ");
            sqlStatement.Append("'CCD Locked Encounter TCP/IP Export Agent', ");
            sqlStatement.Append("'CCD Export Webservice', ");
            sqlStatement.Append("'CCD Export Exchange', ");
            sqlStatement.Append("'CCD Export File', ");
            sqlStatement.Append("'Document Export IHE'");
            sqlStatement.Append(")");

            var sqlCommand = new SqlCommand(sqlStatement.ToString()) { Connection = connection };
            var reader = sqlCommand.ExecuteReader();

            while (reader.Read())
            {
                // Values pass through ToString, so a NULL interface_name becomes an empty agent
                // name.
                result.Add(reader["interface_name"].ToString());
            }

            reader.Close();

            return result;
        }
    }
}
