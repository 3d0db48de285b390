/*
 * Stores e-coupon requests and confirmations as XML text in the ecoupon_msg_export table and reads
 * them back, so the table behaves like a simple message queue. The Add methods insert a row with
 * status 'P' and a new Guid message_id. The GetPending methods list the 'P' rows of one message
 * type. UpdateResponse writes a response and source and sets status 'S', after which CheckResponse
 * can read and deserialize that response and ClearMessage can delete the row. Each method opens
 * its own DatabaseClient on InstanceMgr.ProcessInstance and disposes it before returning, so no
 * connection state is kept between calls.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Text;
using System.Data.SqlClient;

using GalraNo.Data;
using GalraNo.Core;
using GalraNo.Util;

namespace GalraNo.EMR.ExternalReferences
{
    public class ECouponDataAccess
    {
        /// <summary>
        /// Gets a dictionary of pending requests and messages
        /// </summary>
        /// <returns>Dictionary - key: message_id, value: request</returns>
        public Dictionary<string, string> GetPendingRequests()
        {
            // Keyed by message_id. An empty result gives an empty dictionary, never null, and Add
            // throws ArgumentException if the query returns the same message_id twice.
            Dictionary<string, string> requests = new Dictionary<string, string>();
            using (DatabaseClient client = new DatabaseClient(InstanceMgr.ProcessInstance))
            {
                using (SmartDataTable rows = new SmartDataTable(
                                @"SELECT message_id, request 
                            FROM ecoupon_msg_export 
                            WHERE status = 'P' AND message_type = 'ECouponRequest'", client))
                {
                    foreach (SmartRow row in rows)
                    {
                        // The value is the raw serialized request XML, not a deserialized object,
                        // so the caller decides how to parse it.
                        requests.Add(row["message_id"].GetString(), row["request"].GetString());
                    }
                }
            }

            return requests;
        }

        /// <summary>
        /// Gets a dictionary of pending confirmations and messages
        /// </summary>
        /// <returns>Dictionary - key: message_id, value: request</returns>
        public Dictionary<string, string> GetPendingConfirmations()
        {
            // Mirrors GetPendingRequests and differs only in the message_type filter, so a pending
            // row of either type appears in only one of the two dictionaries.
            Dictionary<string, string> requests = new Dictionary<string, string>();
            using (DatabaseClient client = new DatabaseClient(InstanceMgr.ProcessInstance))
            {
                using (SmartDataTable rows = new SmartDataTable(
                                @"SELECT message_id, request 
                            FROM ecoupon_msg_export 
                            WHERE status = 'P' AND message_type = 'ECouponConfirmation'", client))
                {
                    foreach (SmartRow row in rows)
                    {
                        requests.Add(row["message_id"].GetString(), row["request"].GetString());
                    }
                }
            }

            return requests;
        }


        /// <summary>
        /// Marks a message as answered. Setting status to 'S' removes the row from both pending
        /// lists and makes it visible to CheckResponse and ClearMessage. An unknown messageId
        /// matches no row, so the statement changes nothing.
        /// </summary>
        public void UpdateResponse(string messageId, string response, string source)
        {
            using (DatabaseClient client = new DatabaseClient(InstanceMgr.ProcessInstance))
            {
                List<SmartParam> p = new List<SmartParam>()
                {
                    new SmartParam("p_response", response),
                    new SmartParam("p_status", "S"),
                    new SmartParam("p_source", source),
                    new SmartParam("p_message_id", messageId)
                };

                client.ExecuteNonQuery("UPDATE ecoupon_msg_export SET response = p_response, status = p_status, coupon_source = p_source WHERE message_id = p_message_id", p.ToArray());
            }
        }

        /// <summary>
        /// Serializes the request and queues it as a pending row. The message_id is a new Guid made
        /// here, independent of request.MessageId. The returned string is the key to pass to
        /// CheckResponse, UpdateResponse and ClearMessage.
        /// </summary>
        public string AddECouponRequest(ECouponRequest request, string userId)
        {
            string xmlRequest = XmlSerializationTools.Serialize<ECouponRequest>(request);
            Guid msgId = Guid.NewGuid();

            using (DatabaseClient client = new DatabaseClient(InstanceMgr.ProcessInstance))
            {
                // The created and modified columns start equal: both hold the same userId, and
                // each timestamp comes from DateTime.Now in local time.
                List<SmartParam> p = new List<SmartParam>()
                {
                    new SmartParam("p_message_id", msgId),
                    new SmartParam("p_message_type", "ECouponRequest"),
                    new SmartParam("p_request", xmlRequest),
                    new SmartParam("p_status", "P"),
                    new SmartParam("p_created_by", userId),
                    new SmartParam("p_create_timestamp", DateTime.Now),
                    new SmartParam("p_modified_by", userId),
                    new SmartParam("p_modify_timestamp", DateTime.Now)
                };

                client.ExecuteNonQuery(
                    @"INSERT INTO ecoupon_msg_export
                                     (message_id, message_type, request, status, created_by, create_timestamp, modified_by, modify_timestamp)
                                     VALUES
                                     (p_message_id, p_message_type, p_request, p_status, p_created_by, p_create_timestamp, p_modified_by, p_modify_timestamp)", p.ToArray());
            }

            return msgId.ToString();
        }

        /// <summary>
        /// Queues a confirmation the same way as AddECouponRequest, but with message_type
        /// 'ECouponConfirmation', so the row shows up in GetPendingConfirmations. The generated id
        /// is not returned, so the caller cannot look this row up by id.
        /// </summary>
        public void AddECouponConfirmation(ECouponConfirmation confirmation, string userId)
        {
            string xmlRequest = XmlSerializationTools.Serialize<ECouponConfirmation>(confirmation);
            Guid msgId = Guid.NewGuid();

            using (DatabaseClient client = new DatabaseClient(InstanceMgr.ProcessInstance))
            {
                List<SmartParam> p = new List<SmartParam>()
                {
                    new SmartParam("p_message_id", msgId),
                    new SmartParam("p_message_type", "ECouponConfirmation"),
                    new SmartParam("p_request", xmlRequest),
                    new SmartParam("p_status", "P"),
                    new SmartParam("p_created_by", userId),
                    new SmartParam("p_create_timestamp", DateTime.Now),
                    new SmartParam("p_modified_by", userId),
                    new SmartParam("p_modify_timestamp", DateTime.Now)
                };

                client.ExecuteNonQuery(
                    @"INSERT INTO ecoupon_msg_export
                                     (message_id, message_type, request, status, created_by, create_timestamp, modified_by, modify_timestamp)
                                     VALUES
                                     (p_message_id, p_message_type, p_request, p_status, p_created_by, p_create_timestamp, p_modified_by, p_modify_timestamp)", p.ToArray());
            }
        }


        /// <summary>
        /// Returns null while the row is still at 'P', when no row matches, or when the stored
        /// response is empty. A polling caller treats null as not ready yet.
        /// </summary>
        public ECouponResponse CheckResponse(string messageId)
        {
            ECouponResponse response = null;

            using (DatabaseClient client = new DatabaseClient(InstanceMgr.ProcessInstance))
            {
                using (SmartDataTable rows = new SmartDataTable("SELECT response FROM ecoupon_msg_export WHERE message_id = p_message_id AND status = 'S'",
                                                client,
                                                new SmartParam("p_message_id", messageId)))
                {
                    // Every matching row is read and the last non-empty response wins; since
                    // message_id comes from a new Guid, normally at most one row matches.
                    foreach (SmartRow row in rows)
                    {
                        string strResponse = row["response"].GetString();
                        if (string.IsNullOrEmpty(strResponse) == false)
                        {
                            response = XmlSerializationTools.Deserialize<ECouponResponse>(strResponse);
                        }
                    }
                }
            }

            return response;
        }

        /// <summary>
        /// Deletes a message only once it has been answered; a row still at status 'P' is not
        /// removed by this statement.
        /// </summary>
        public void ClearMessage(string messageId)
        {
            using (DatabaseClient client = new DatabaseClient(InstanceMgr.ProcessInstance))
            {
                client.ExecuteNonQuery("DELETE FROM ecoupon_msg_export WHERE message_id = p_message_id AND status = 'S'",
                                                new SmartParam("p_message_id", messageId));
            }
        }
    }
}
