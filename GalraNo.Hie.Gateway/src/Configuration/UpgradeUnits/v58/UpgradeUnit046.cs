/*
 * Fills in the HIE gateway discovery service URL in sys_info for every row that lacks one.
 * UpgradeUniversalPreferenceOption reads all sys_info rows and collects the lock_interval of rows
 * whose URL is empty. After the reader is closed, it calls UpdateDiscoveryServiceUrl for each
 * collected key on the same connection inside a TransactionScope. The URL is built from the local
 * host's fully qualified name, produced by GetLocalhostFQDN, and the agency name stored in the
 * remoting CallContext under 'environmentArgument'. GetLocalhostFQDN is public static and is also
 * called by UpgradeUnit049.
 */
using System;
using System.Collections.Generic;
using System.Data.SqlClient;
using System.Net;
using System.Net.NetworkInformation;
using System.Runtime.Remoting.Messaging;
using System.Transactions;
using GalraNo.Hie.Configuration;
using GalraNo.Hie.Configuration.Attributes;
using GalraNo.Hie.Configuration.ProgressReporters;
using GalraNo.Hie.Configuration.Versioning;

namespace GalraNo.Hie.Gateway.Configuration.UpgradeUnits.v58
{
    [Upgrade("5.8.0", 1.24, "5.8.1", 1.25, "8582E540-2205-477B-AE76-69764A407CDC", Description = "Set the universal preference to be the discovery service URL")]
    public class UpgradeUnit046 : BaseUpgradeUnit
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
                    UpgradeUniversalPreferenceOption(started, gatewayWebConfig)
                };

            // return the list of upgrade activities
            return upgradeActivities;
        }

        private UpgradeActivity UpgradeUniversalPreferenceOption(DateTime started, DocumentWithMetadata configDocument)
        {
            // Keys are gathered first and updated later because the select's reader must be closed
            // before other commands can run on the connection.
            var lockIntervals = new List<int>();
            try
            {
                var connectionString = GetConnectionString(configDocument);
                using (var scope = new TransactionScope())
                {
                    using (var connection = new SqlConnection(connectionString))
                    {
                        connection.Open();
                        using (var selectCommand = new SqlCommand(@"select lock_interval, hie_gateway_discovery_svc_url from sys_info", connection))
                        {
                            using (var reader = selectCommand.ExecuteReader())
                            {
                                if (reader.HasRows)
                                {
                                    while (reader.Read())
                                    {
                                        // A SQL NULL comes back as DBNull, not null, and its
                                        // ToString is empty, so NULL and empty URLs are both
                                        // treated as missing.
                                        var hieGateWayDiscoverySvcUrl = reader["hie_gateway_discovery_svc_url"] != null
                                                                            ? reader["hie_gateway_discovery_svc_url"].ToString()
                                                                            : string.Empty;
                                        int lockInterval;
                                        // Rows whose lock_interval does not parse as an int are
                                        // skipped and left unchanged.
                                        if (string.IsNullOrEmpty(hieGateWayDiscoverySvcUrl) &&
                                            int.TryParse(reader["lock_interval"].ToString(), out lockInterval))
                                        {
                                            lockIntervals.Add(lockInterval);
                                        }
                                    }
                                }
                            }
                        }

                        foreach (var lockInterval in lockIntervals)
                        {
                            UpdateDiscoveryServiceUrl(connection, lockInterval);
                        }
                   }
                    // Reached only if every update succeeded. An exception skips it, and disposing
                    // the scope rolls all updates back.
                    scope.Complete();
                }
            }
            catch (Exception exception)
            {
                // The message includes the full exception text, so a missing environmentArgument
                // shows up here.
                return new UpgradeActivity(ActivityIndicator.ERROR, 1.25, "5.8.1", string.Format("Unable to set the universal preference to be the discovery service URL.\r\nException : {0}", exception))
                {
                    DateStarted = started,
                    DateEnded = DateTime.Now
                };
            }

            return new UpgradeActivity(ActivityIndicator.OK, 1.25, "5.8.1", "Successfully updated the universal preference to be the discovery service URL.")
            {
                DateStarted = started,
                DateEnded = DateTime.Now
            };
        }

        /// <summary>
        /// Writes one row's URL and stamps modify_timestamp with the server time. The key matches
        /// lock_interval, so every row sharing that value is updated.
        /// </summary>
        private void UpdateDiscoveryServiceUrl(SqlConnection connection, int key)
        {
            var agency = CallContext.GetData("environmentArgument");
            // Throwing here aborts the whole unit, and the catch in the caller reports ERROR.
            if (agency == null)
            {
                throw new Exception("Object with the name \"environmentArgument\" was not set in the System.Runtime.Remoting.Messaging.CallContext!");
            }
            var agencyName = agency.ToString();
            var discoveryServiceUrl = string.Format("http://{0}/{1}.HIEGateway/HieGatewayDiscoveryService.svc", GetLocalhostFQDN(), agencyName);
            var update =
                "update sys_info set hie_gateway_discovery_svc_url = @discoveryServiceUrl, modify_timestamp = GETDATE() where lock_interval = @key";
            using (var updateCommand = new SqlCommand(update, connection))
            {
                updateCommand.Parameters.AddWithValue("@discoveryServiceUrl", discoveryServiceUrl);
                updateCommand.Parameters.AddWithValue("@key", key);
                updateCommand.ExecuteNonQuery();
            }
        }

        /// <summary>
        /// Gets the Localhost FQDN value.
        /// </summary>
        /// <returns>System.String.</returns>
        public static string GetLocalhostFQDN()
        {
            // Never throws. A failure in either lookup is swallowed and falls back to a default:
            // an empty domain or the name localhost.
            var domainName = string.Empty;
            // ReSharper disable EmptyGeneralCatchClause
            try
            {
                domainName = IPGlobalProperties.GetIPGlobalProperties().DomainName;
            }
            catch
            {
            }
            // ReSharper restore EmptyGeneralCatchClause

            var hostName = "localhost";
            // ReSharper disable EmptyGeneralCatchClause
            try
            {
                hostName = Dns.GetHostName();
                if (!string.IsNullOrEmpty(domainName))
                {
                    // The suffix test ignores case, so a host name that already ends in the domain
                    // is kept. Host gw01 with domain example.local becomes gw01.example.local,
                    // while GW01.Example.Local stays as it is.
                    if (!hostName.ToLowerInvariant().EndsWith("." + domainName.ToLowerInvariant()))
                    {
                        hostName += "." + domainName;
                    }
                }
            }
            catch
            {
            }
            // ReSharper restore EmptyGeneralCatchClause
            return hostName;
        }
    }
}
