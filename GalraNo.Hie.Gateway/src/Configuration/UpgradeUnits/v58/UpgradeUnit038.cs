using System;
using System.Collections.Generic;
using System.Data.SqlClient;
using System.Linq;
using System.Xml.XPath;
using GalraNo.Hie.Configuration;
using GalraNo.Hie.Configuration.Attributes;
using GalraNo.Hie.Configuration.ProgressReporters;
using GalraNo.Hie.Configuration.Versioning;
using GalraNo.Hie.Core.Extensions;
using GalraNo.Hie.Core.RhioHelpers;

namespace GalraNo.Hie.Gateway.Configuration.UpgradeUnits.v58
{
    /// <summary>
    /// Updates the external system id in the consent policy and consent tables.
    /// </summary>
    [Upgrade("5.8.0", 1.16, "5.8.0", 1.17,
        Description = "Update external system identifier in consent policy table.")]
    public class UpgradeUnit038 : BaseUpgradeUnit
    {
        /// <summary>
        /// Executes the update of the external system id in the consent policy table.
        /// </summary>
        /// <param name="configDocuments">The list of config documents.</param>
        /// <param name="progressReporter">An <see cref="IProgressReporter"/>.</param>
        /// <returns>The activity messages.</returns>
        public override List<UpgradeActivity> ExecuteInternal(List<DocumentWithMetadata> configDocuments, IProgressReporter progressReporter)
        {
            var configDocument = GetConfig(configDocuments, VersionedDocumentType.Config);
            var hieConfig = GetConfig(configDocuments, VersionedDocumentType.HealthInformationExchangeConfiguration);
            return UpdateExternalSystemId(configDocument, hieConfig).AsList();
        }

        /// <summary>
        /// Update the external system identifier in the consent policy table.
        /// </summary>
        /// <param name="configDocument">The config document.</param>
        /// <param name="hieConfig">The HIE config document.</param>
        private UpgradeActivity UpdateExternalSystemId(DocumentWithMetadata configDocument, DocumentWithMetadata hieConfig)
        {
            //log activity details
            var dateStarted = DateTime.Now;
            // Any failure, whether in the connection, the configuration, or either UPDATE, becomes
            // a Failure activity. The first UPDATE is not rolled back if the second one throws.
            try
            {
                var connectionString = GetConnectionString(configDocument);
                var externalSystemId = GetExternalSystemId(hieConfig);

                // With no default external system id, neither table is touched.
                if (externalSystemId.IsNullOrEmpty())
                {
                    return new UpgradeActivity(ActivityIndicator.Failure, 1.17, "5.8.0",
                       "Could not update external system identifier in consent policy table because default RHIO is not defined.")
                    { DateStarted = dateStarted, DateEnded = DateTime.Now };
                }

                using (var conn = new SqlConnection(connectionString))
                {
                    //Update the consent policy table.
                    var updateSql = "UPDATE hie_consent_policy SET external_system_id = @externalSystemId WHERE external_system_id = -1";
                    var updateConsentCmd = new SqlCommand(updateSql) { Connection = conn };
                    // One parameter serves both statements, because the command object is reused
                    // with only its CommandText swapped.
                    updateConsentCmd.Parameters.AddWithValue("@externalSystemId", externalSystemId);

                    //Execute the Query
                    conn.Open();
                    updateConsentCmd.ExecuteNonQuery();

                    //Update the consent table from external system id -1 to default external system id.

                    updateSql = "UPDATE hie_consent SET external_system_id = @externalSystemId WHERE external_system_id = -1";
                    updateConsentCmd.CommandText = updateSql;
                    // The two statements run on their own without a transaction. Each one commits
                    // on its own.
                    updateConsentCmd.ExecuteNonQuery();
                }
                return new UpgradeActivity(ActivityIndicator.Success, 1.17, "5.8.0",
                    "Update external system identifier in consent policy table.")
                { DateStarted = dateStarted, DateEnded = DateTime.Now };
            }
            catch (Exception)
            {
                return new UpgradeActivity(ActivityIndicator.Failure, 1.17, "5.8.0",
                  "Unable to update external system identifier in consent policy table.")
                { DateStarted = dateStarted, DateEnded = DateTime.Now };
            }
        }

        /// <summary>
        /// Gets the external system id.
        /// </summary>
        /// <param name="hieConfig">The HIE config document.</param>
        /// <returns>The external system id of the default RHIO, or null.</returns>
        private static string GetExternalSystemId(DocumentWithMetadata hieConfig)
        {
            var rhios = hieConfig.Document.XPathSelectElements("/HieConfiguration/Rhios/Rhio").ToList();
            // The first Rhio with IsDefault "true", compared case-insensitively, supplies the id.
            // This is the same rule used by the 5.7.2 consent rule step.
            var rhioNode = rhios.FirstOrDefault(r => r.Element("IsDefault") != null && r.Element("IsDefault").Value.ToLower() == "true");

            if (rhioNode != null)
            {
                var externalSystemIdNode = rhioNode.Element("ExternalSystemId");
                if (externalSystemIdNode != null)
                {
                    return externalSystemIdNode.Value;
                }
            }

            return null;
        }
    }
}
