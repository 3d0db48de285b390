/*
 * Static test helpers that seed or clear database rows with parameterized SQL: hie documents, one
 * configuration option, user-provider links, document id lookups and lab order cross-references.
 * Each method opens its own client from CreateDBHelpersDatabaseClient inside a using block. As a
 * result, none of them share a connection or state, and they can be called in any order.
 */
using System;
using GalraNo.Data;
using GalraNo.Interfaces.Common;
using GalraNo.Core;
using System.ServiceModel;
using GalraNo.Interfaces.TransportLayer;
using System.Collections.Generic;
using GalraNo.Interfaces.BusinessLogicLayer;

namespace GalraNo.Interfaces.UnitTest
{
    public partial class DBHelpers
    {
        /// <summary>
        /// Removes every hie_document row with this hie id. When none match, the delete affects
        /// zero rows and nothing else happens.
        /// </summary>
        public static void DeleteHieDocument(AgentInfo agentInfo, string hieid)
        {

            using (DatabaseClient dbClient = CreateDBHelpersDatabaseClient())
            {
                dbClient.ExecuteNonQuery("delete from hie_document where hie_id = @hieid",
                    new SmartParam("@hieid", hieid));
            }
        }

        /// <summary>
        /// Upserts the discovery URL option, keyed by app name, instance name and key name. It
        /// loads the matching rows, edits them in memory and writes them back with Update.
        /// </summary>
        public static void SetGalraNoShareDiscoveryServiceUrl(string url)
        {
            using (DatabaseClient dbClient = CreateDBHelpersDatabaseClient())
            {
                // find existing row if one is available
                using (
                    var row =
                        new SmartDataTable(
                            "SELECT app_name, instance_name, key_name, option_value, created_by, modified_by FROM configuration_options WHERE app_name = @appName AND instance_name = @instanceName AND key_name = @keyName",
                            dbClient, new SmartParam("@appName", "NGSHARE"),
                            new SmartParam("@instanceName", "GalraNoShare.WebService"),
                            new SmartParam("@keyName", "WebServicesDiscoveryUrl")))
                {

                    // modify in-memory data
                    if (row.Count > 0)
                    {
                        // When more than one row matches, only the first one gets the new URL.
                        var existingRow = row[0];
                        existingRow["option_value"] = url;
                    }
                    else
                    {
                        // No row exists yet, so one is built with the same three key values used
                        // in the query, plus zero for created_by and modified_by.
                        var newRow = row.NewRow();
                        newRow["app_name"] = "NGSHARE";
                        newRow["instance_name"] = "GalraNoShare.WebService";
                        newRow["key_name"] = "WebServicesDiscoveryUrl";
                        newRow["option_value"] = url;
                        newRow["created_by"] = 0;
                        newRow["modified_by"] = 0;

                        row.Add(newRow);
                    }
                    // The edits above only touch the in-memory table and this call applies them.
                    // Without it, the stored option keeps its old value.
                    row.Update();
                }
            }
        }

        /// <summary>
        /// This method creates a row in user_provider_xref table.
        /// If there is already a row with the same user Id, the method removes that row
        /// before inserting a new one.
        /// </summary>
        public static void CreateUserProviderReln(int userId, Guid providerId, string practId)
        {
            using (DatabaseClient dbClient = CreateDBHelpersDatabaseClient())
            {
                // Clearing first means that calling this twice for the same user and practice
                // leaves one row instead of two. The removal matches on both user id and practice
                // id and runs on its own client while this one stays open.
                RemoveProviderUserReln(userId, practId);
                
                dbClient.ExecuteNonQuery("insert into user_provider_xref (enterprise_id,  practice_id, user_id, provider_id) values ('00001', @practId, @userid, @providerId)",
                    new SmartParam("@userid", userId), new SmartParam("@providerId", providerId), new SmartParam("@practId", practId));
            }
        }

        internal static void RemoveProviderUserReln(int userId, string practId)
        {
            using (DatabaseClient dbClient = CreateDBHelpersDatabaseClient())
            {
                dbClient.ExecuteNonQuery("delete from user_provider_xref where user_id = @userId and practice_id=@practId",
                    new SmartParam("@userId", userId), new SmartParam("@practId", practId)     );
            }
        }

        public class Address
        {
            public string Addr1 { get; set; }
            public string City { get; set; }
            public string State { get; set; }
            public string Zip { get; set; }
        }

        /// <summary>
        /// Looks up int_id in INTRF_DOC_G_XREF for one guid and table name pair, then converts the
        /// single returned value with GetInt32Safe.
        /// </summary>
        public static int GetIntIdFromDocXrefTable(string documentId, string tableName)
        {
            using(DatabaseClient dbClient = CreateDBHelpersDatabaseClient())
            {
                List<SmartParam> parms = new List<SmartParam>();
                string commandText = string.Format("SELECT int_id FROM INTRF_DOC_G_XREF WHERE guid_id = @guidID AND table_name = @TableName");
                parms.Add(new SmartParam("@guidID",documentId));
                parms.Add(new SmartParam("@TableName",tableName));

                return dbClient.ExecuteSmartValue(commandText, parms.ToArray()).GetInt32Safe();
            }
        }
        public static void addLabOrderXref(AgentInfo agentInfo, string extOrderNumber, string externalSys, string orderNum)
        {
            
            using (DatabaseClient dbClient = CreateDBHelpersDatabaseClient())
            {
                // Maps an external order number under its external system to the internal order
                // number. created_by and modified_by are fixed literals.
                dbClient.ExecuteNonQuery("insert into intrf_order_xref(external_system_id, external_rec_id, internal_rec_id, created_by, modified_by) values (@externalSys, @extOrderNumber, @orderNumber, '101','101')",
                    new SmartParam("@extOrderNumber", extOrderNumber), new SmartParam("@orderNumber", orderNum), new SmartParam("@externalSys", externalSys));
            }
        }
        public static void deleteLabOrderXref(AgentInfo agentInfo, string extOrderNumber, string externalSys)
        {
            using (DatabaseClient dbClient = CreateDBHelpersDatabaseClient())
            {
                // Deletes by the same external number and system pair that addLabOrderXref writes,
                // so a test can undo its insert.
                dbClient.ExecuteNonQuery("DELETE FROM intrf_order_xref WHERE external_rec_id = @extOrderNumber and external_system_id = @externalSys",            
                    new SmartParam("@extOrderNumber", extOrderNumber), new SmartParam("@externalSys", externalSys));
            }
        }       
    
    }
}
