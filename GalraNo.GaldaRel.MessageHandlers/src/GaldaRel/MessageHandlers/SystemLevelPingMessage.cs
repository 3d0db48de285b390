/*
 * Handles PING_SYS heartbeats from client systems. On the server, the pinging system's ID is first
 * compared with BLACKLISTED_SYS_ID; a match is logged with the site details and processing stops
 * with false. Then every enterprise tied to that system is loaded. Each one flagged with
 * NotificationSent gets a connectivity-restored email built from a resource template. Every
 * enterprise then has the flag cleared and its connection stats updated from the ping's site info.
 * If no enterprise matches, the system record is saved instead.
 */
using System;
using System.Text;
using System.Web;
using System.Security.Cryptography;
using GalraNo.GaldaRel.Core;
using GalraNo.GaldaRel.Data;
using GalraNo.GaldaRel.Data.Converters;
using GalraNo.GaldaRel.Contracts.UserService;
using GalraNo.GaldaRel.Attributes;
using GalraNo.GaldaRel.Messages;
using GalraNo.GaldaRel.Practice;
using GalraNo.GaldaRel.MessageHandlers.Properties;
using GalraNo.Core.Logging;

namespace GalraNo.GaldaRel.MessageHandlers
{
	/// <summary>
	/// Handles system communication services heartbeats.
	/// </summary>

    [MessageProcessorClass("PING_SYS", "A008110D-5C45-4753-A286-0C88DAD7526A", "Ping Message", "Simple Ping message", true)]
    [MessageProcessorClassCategory(MessageProcessorProductCategory.Core)]
    public sealed partial class SystemLevelPingMessage : MessageProcessorBase<CommServiceSystemLevelHeartBeat>
    {
        /// <summary>
        /// Default constructor for the message handler framework
        /// </summary>
        /// <param name="cfg">The current inbound processor queue configuration</param>
        /// <param name="msg">The message just popped off the current inbound processor queue</param>
        /// <param name="isPartOfBulkMessage"></param>
        public SystemLevelPingMessage(ref GalraNo.GaldaRel.Messages.iQueueProcessorConfig cfg, ref GalraNo.GaldaRel.Messages.iGaldaRelMessage msg, bool isPartOfBulkMessage)
            : base(ref cfg, ref msg, isPartOfBulkMessage, "Ping")
        {
        }

        /// <summary>
        /// Returns false for a matching blacklisted ID or for any failure outside the inner try
        /// blocks. Otherwise it returns true, even when a notification email fails.
        /// </summary>
        protected override bool ServerMessageSpecificProcessing(ClientDatabaseConnection cdb)
        {
            bool bResult = true;

            try
            {
                // Inner try: an error while checking the system ID is logged and reported, but
                // processing continues with the enterprise update.
                try
                {
                    // if this guy shows up, we need to stop processing thor messages 
                    if (m_GalraNoObject.System.Id == BLACKLISTED_SYS_ID)
                    {
                        Logger.Warning(Configuration.LogTargetName, "PING System : Duplicate System id :  " + m_GalraNoObject.System.Id);
                        StringBuilder sb = new StringBuilder();
                        sb.Append("Duplicate System ID: " + m_GalraNoObject.System.Id);
                        sb.AppendLine("System ID: " + m_GalraNoObject.System.SystemId);
                        sb.AppendLine("Client Version: " + m_GalraNoObject.SiteInfo.ClientVersion);
                        sb.AppendLine("DB Name: " + m_GalraNoObject.SiteInfo.DBName);
                        sb.AppendLine("DB Version" + m_GalraNoObject.SiteInfo.DBVersion);
                        sb.AppendLine("IP Address: " + m_GalraNoObject.SiteInfo.IPAddress);
                        sb.AppendLine("Machine Name: " + m_GalraNoObject.SiteInfo.MachineName);
                        sb.AppendLine("Time: " + DateTime.UtcNow.ToString());
                        Logger.Trace(Configuration.LogTargetName, sb.ToString());
                        // Returning here skips both the enterprise update and the system save for
                        // this ping.
                        bResult = false;
                        return bResult;
                    }
                }
                catch (Exception ex)
                {
                    Logger.Error(Configuration.LogTargetName, "Failed to validate system id " + m_GalraNoObject.Id);
                    HandleException(ex, "Failed to validate system id " + m_GalraNoObject.Id);
                }

                // Loads the enterprises linked to the pinging system through the given connection.
                GaldaRelEnterpriseCollection collEnts = new GaldaRelEnterpriseCollection(cdb, m_GalraNoObject.System);

                if (collEnts.Count > 0)
                {
                    foreach (GaldaRelEnterprise entrp in collEnts)
                    {
                        // Only enterprises whose NotificationSent flag is set get an email.
                        if (entrp.NotificationSent == true)
                        {
                            try
                            {
                                // Each <%name%> placeholder in the template is replaced below. Any
                                // placeholder not listed stays in the body as literal text.
                                StringBuilder sbBody = new StringBuilder(Resources.MailConnectionRestored);

                                sbBody.Replace("<%now%>", DateTime.UtcNow.ToString());
                                sbBody.Replace("<%ncs_server%>", System.Environment.MachineName);
                                sbBody.Replace("<%enterprise_name%>", entrp.Name);
                                sbBody.Replace("<%enterprise_guid%>", entrp.Id);
                                sbBody.Replace("<%machine_name%>", entrp.CommServerMachineName);

                                sbBody.Replace("<%client_db_version%>", entrp.ClientDBVersion);
                                sbBody.Replace("<%client_db_name%>", entrp.ClientDBName);
                                sbBody.Replace("<%client_ip_address%>", entrp.ClientIPAddress);
                                sbBody.Replace("<%client_agent_version%>", entrp.ClientServiceVersion);
                                // A fresh GUID is generated for each email, so no two
                                // notifications share an id value.
                                sbBody.Replace("<%id%>", Guid.NewGuid().ToString());

                                sbBody.Replace("<%last_poll%>", entrp.LastPollTime.ToString());

                                Logger.Trace(Configuration.LogTargetName, sbBody.ToString());

                                string sTo = entrp.PrimaryNotificationEmail;

                                // With no primary notification address on the enterprise, the
                                // email goes to a fixed fallback address.
                                if (string.IsNullOrEmpty(sTo))
                                {
                                    sTo = "devteam@vendor.example";
                                }

                                SendEmailMessage(sTo, "GalraNo Communication Services Connectivity Restored : " + entrp.Name, sbBody.ToString());
                            }
                            catch (Exception ex)
                            {
                                Logger.Error(Configuration.LogTargetName, "Failed To Send Notification Message " + m_GalraNoObject.Id);
                                HandleException(ex, "Failed To Send Notification Message " + m_GalraNoObject.Id);
                            }
                        }

                        // Runs for every enterprise, whether or not an email was sent or failed.
                        // If UpdateConnectionStats throws, the loop ends, control passes to the
                        // outer catch, and the result is false.
                        entrp.NotificationSent = false;
                        entrp.UpdateConnectionStats(cdb, m_GalraNoObject.SiteInfo);
                    }
                }
                else
                {
                    // With no enterprise found, only the system record is saved, and connection
                    // stats are not updated.
                    m_GalraNoObject.System.Save(cdb, m_ServiceUserAccount); // this should be done via enterprise in the new infrastructure
                    Logger.Warning(Configuration.LogTargetName, "PING System : Can not find System id :  " + m_GalraNoObject.Id);
                }
            }
            catch (Exception ex)
            {
                // Any failure here, including one from enterprise loading or the system save,
                // marks the ping as failed.
                HandleException(ex, "ServerMessageSpecificProcessing");
                bResult = false;
            }
            return bResult;
        }

    }

}
