/*
 * Updates agent settings in a SQL database reached through the Web configuration's connection
 * string, rather than editing any document. DefaultProviderIdOption opens one connection inside a
 * TransactionScope and uses GetAgentsToUpdate to read the instance names of agents of the listed
 * CCD and document export types. It then calls UpdateAgentInfo for each name to set
 * Provider_ID_Option to {[Provider GUID]}. All updates commit together or not at all, and any
 * exception becomes a single error activity instead of propagating.
 */
using System;
using System.Collections.Generic;
using System.Data.SqlClient;
using System.Transactions;
using GalraNo.Hie.Configuration;
using GalraNo.Hie.Configuration.Attributes;
using GalraNo.Hie.Configuration.ProgressReporters;
using GalraNo.Hie.Configuration.Versioning;
using GalraNo.Hie.Core.Extensions;

namespace GalraNo.Hie.Gateway.Configuration.UpgradeUnits.v57
{
    [Upgrade("5.7.2", 1.13, "5.7.2", 1.14, "AA91D9B3-9AF8-4121-8262-77EB9512D83C",
     Description = "Set default agent option 'Provider_ID_Option' to 'Provider GUID' for agents generating CCD")]
    public class UpgradeUnit037 : BaseUpgradeUnit
    {
        public override List<UpgradeActivity> ExecuteInternal(List<DocumentWithMetadata> configDocuments, IProgressReporter progressReporter)
        {
            var started = DateTime.Now;
            var configDocument = GetConfig(configDocuments, VersionedDocumentType.Web);
            return DefaultProviderIdOption(started, configDocument).AsList();
        }

        private UpgradeActivity DefaultProviderIdOption(DateTime started, DocumentWithMetadata configDocument)
        {
            try
            {
                // Read inside the try, so a missing or unusable connection string is also reported
                // through the error activity.
                var connectionString = GetConnectionString(configDocument);
                // The connection is opened inside the scope so that it enlists in the ambient
                // transaction. Without Complete, every update is rolled back when the scope is
                // disposed.
                using (var ts = new TransactionScope())
                {
                    using (var connection = new SqlConnection(connectionString))
                    {
                        connection.Open();
                        // The reader is closed inside GetAgentsToUpdate before the updates run,
                        // since by default a connection cannot run a command while a reader is
                        // still open on it.
                        var agentsToUpdate = GetAgentsToUpdate(connection);
                        foreach (var agent in agentsToUpdate)
                        {
                            UpdateAgentInfo(agent, connection);
                        }
                    }
                    // Reached only when every update succeeded. An exception skips it, so
                    // disposing the scope rolls everything back.
                    ts.Complete();
                }
            }
            catch (Exception)
            {
                return new UpgradeActivity(ActivityIndicator.Error, 1.14, "5.7.2",
                    "Unable to default Provider_ID_Option agent option in configuration_options table.")
                {
                    DateStarted = started,
                    DateEnded = DateTime.Now
                };
            }

            return new UpgradeActivity(ActivityIndicator.Informational, 1.14, "5.7.2",
                "Set default agent option 'Provider_ID_Option' to 'Provider GUID' for agents generating CCD.")
            {
                DateStarted = started,
                DateEnded = DateTime.Now
            };
        }

        private static void UpdateAgentInfo(string instanceName, SqlConnection connection)
        {
            // Values are bound as parameters, so the instance name never becomes part of the SQL
            // text. The new value is the literal {[Provider GUID]}.
            var agentInfoQuery = "Update configuration_options set option_value = @optionValue where instance_name = @instanceName and key_name = @keyName";
            var command = new SqlCommand(agentInfoQuery) { Connection = connection };
            command.Parameters.AddWithValue("@optionValue", "{[Provider GUID]}");
            command.Parameters.AddWithValue("@instanceName", instanceName);
            command.Parameters.AddWithValue("@keyName", "Provider_ID_Option");
            // The affected row count is ignored, so an instance with no matching row passes
            // without notice.
            command.ExecuteNonQuery();
        }

        private static IEnumerable<string> GetAgentsToUpdate(SqlConnection connection)
        {
            var agentsToUpdate = new List<string>();
            // Joins options to interfaces by instance name and keeps rows of the named app whose
            // agent type is one of eight export types. A name returned more than once simply
            // repeats the same update.
            var query = @"select cp.instance_name, ids.agent_type, cp.option_value, cp.key_name from dbo.configuration_options cp ";
            query += @" join intrf_interface_ids ids on cp.instance_name = ids.interface_name ";
            query += @" where cp.app_name='Rosetta Interface Engine' and cp.key_name='Provider_Id_Option' ";
            query += @" and ids.agent_type in('CCD Locked Encounter Export Exchange' ,";
            query += @" 'CCD Locked Encounter TCP/IP Export Agent', ";
            query += @" 'CCD Locked Encounter File Export Agent', ";
            query += @" 'CCD Locked Encounter HTTP Export Agent', ";
            query += @" 'CCD Export Webservice', ";
            query += @" 'CCD Export Exchange' , ";
            query += @" 'CCD Export File' , ";
            query += @" 'Document Export IHE')";
            var command = new SqlCommand(query) { Connection = connection };
            // Rows are copied into a list so the reader can be closed before the caller issues its
            // updates.
            var reader = command.ExecuteReader();
            while (reader.Read())
            {
                agentsToUpdate.Add(reader["instance_name"].ToString());
            }
            reader.Close();

            return agentsToUpdate;
        }
    }
}
