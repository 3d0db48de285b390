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

namespace GalraNo.Hie.Gateway.Configuration.UpgradeUnits.v57
{
    /// <summary>
    /// Adds the external system id in consent rule table.
    /// </summary>
    [Upgrade("5.7.2", 1.12, "5.7.2", 1.13,
        Description = "Add external system identifier to consent rule table.")]
    public class UpgradeUnit036 : BaseUpgradeUnit
    {
        /// <summary>
        /// Executes the Add external system id in consent rule table.
        /// </summary>
        /// <param name="configDocuments">The list of config documents.</param>
        /// <param name="progressReporter">An <see cref="IProgressReporter"/>.</param>
        /// <returns>The activity messages.</returns>
        public override List<UpgradeActivity> ExecuteInternal(List<DocumentWithMetadata> configDocuments, IProgressReporter progressReporter)
        {
            var configDocument = GetConfig(configDocuments, VersionedDocumentType.Config);
            var hieConfig = GetConfig(configDocuments, VersionedDocumentType.HealthInformationExchangeConfiguration);
            // AsList wraps the single activity so it matches the list the base class expects.
            return AddExternalSystemId(configDocument, hieConfig).AsList();
        }

        /// <summary>
        /// Adds the external system id in consent rule table.
        /// </summary>
        /// <param name="configDocument">The config document.</param>
        /// <param name="hieConfig">The HIE config document.</param>
        private UpgradeActivity AddExternalSystemId(DocumentWithMetadata configDocument, DocumentWithMetadata hieConfig)
        {
            //log activity details
            var dateStarted = DateTime.Now;
            // Any exception, including a bad connection string or a SQL error, ends up as a
            // Failure activity instead of propagating out of the unit.
            try
            {
                var connectionString = GetConnectionString(configDocument);
                var externalSystemId = GetExternalSystemId(hieConfig);

                // Without a default RHIO id, the update is skipped and reported as a failure. No
                // rows are changed.
                if (externalSystemId.IsNullOrEmpty())
                {
                    return new UpgradeActivity(ActivityIndicator.Failure, 1.13, "5.7.2",
                       "Could not update external system identifier in consent rule table because default RHIO is not defined.")
                    { DateStarted = dateStarted, DateEnded = DateTime.Now };
                }

                using (var conn = new SqlConnection(connectionString))
                {
                    //Update the consent rule table.
                    var updateSql = "UPDATE hie_consent_rule SET external_system_id = @externalSystemId WHERE external_system_id IS NULL";
                    var updateConsentCmd = new SqlCommand(updateSql) { Connection = conn };
                    // AddWithValue infers the parameter type from the string value, so SQL Server
                    // converts it to the column type when it compares or assigns.
                    updateConsentCmd.Parameters.AddWithValue("@externalSystemId", externalSystemId);

                    //Execute the Query
                    conn.Open();
                    updateConsentCmd.ExecuteNonQuery();
                }
                return new UpgradeActivity(ActivityIndicator.Success, 1.13, "5.7.2",
                    "Add external system identifier to consent rule table.")
                { DateStarted = dateStarted, DateEnded = DateTime.Now };
            }
            catch (Exception)
            {
                return new UpgradeActivity(ActivityIndicator.Failure, 1.13, "5.7.2",
                  "Unable to update external system identifier in consent rule table.")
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
            var rhioElements = hieConfig.Document.XPathSelectElements("/HieConfiguration/Rhios/Rhio").ToList();
            // The first Rhio whose IsDefault is "true" wins, compared case-insensitively. Any
            // later defaults are ignored. Leading or trailing whitespace makes the match fail.
            var rhioElement = rhioElements.FirstOrDefault(r => r.Element("IsDefault") != null && r.Element("IsDefault").Value.ToLower() == "true");

            if (rhioElement != null)
            {
                var externalSystemIdElement = rhioElement.Element("ExternalSystemId");
                if (externalSystemIdElement != null)
                {
                    // An element that exists but is empty returns an empty string, which the
                    // caller treats the same as null.
                    return externalSystemIdElement.Value;
                }
            }

            return null;
        }
    }
}
