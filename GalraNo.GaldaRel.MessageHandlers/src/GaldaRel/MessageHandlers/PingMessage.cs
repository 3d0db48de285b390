/*
 * Handles heartbeat pings on the server. It looks up the sending enterprise and emails a
 * connectivity-restored notice when that enterprise's NotificationSent flag is set. It then clears
 * the flag and updates the enterprise's connection statistics from the ping's site info. A failed
 * notice is logged without failing the ping, and an unknown enterprise is logged as an error while
 * the method still returns true.
 */
using GalraNo.Core.Logging;
using GalraNo.GaldaRel.Attributes;
using GalraNo.GaldaRel.CommServiceObjs;
using GalraNo.GaldaRel.Data;
using GalraNo.GaldaRel.Messages;
using GalraNo.GaldaRel.Practice;
using System;
using System.Text;

namespace GalraNo.GaldaRel.MessageHandlers
{
    [MessageProcessorClass("PING", "A008110D-5C45-4753-A286-0C88DAD7526A", "Ping Message", "Simple Ping message", true)]
    [MessageProcessorClassCategory(MessageProcessorProductCategory.CommServer)]
    public sealed class PingMessage : MessageProcessorBase<CommServiceHeartBeat>
    {
        public PingMessage(ref iQueueProcessorConfig cfg, ref iGaldaRelMessage msg, Boolean isPartOfBulkMessage)
            : base(ref cfg, ref msg, isPartOfBulkMessage, "Ping")
        {
        }

        protected override Boolean ServerMessageSpecificProcessing(ClientDatabaseConnection cdb)
        {
            Boolean bReturn = true;
            try
            {
                // The lookup uses the heartbeat's Enterprise.Id, and only the first match is used.
                GaldaRelEnterpriseCollection enterprise = new GaldaRelEnterpriseCollection(cdb, m_GalraNoObject.Enterprise.Id);
                if (enterprise.Count > 0)
                {
                    if (enterprise[0].NotificationSent == true)
                    {
                        // we need to send a notification that connection is restored
                        try
                        {
                            // Each <%...%> placeholder in the MailConnectionRestored template is
                            // replaced with the enterprise's values; a placeholder the template
                            // does not contain leaves the text unchanged.
                            StringBuilder sb = new StringBuilder(Properties.Resources.MailConnectionRestored);
                            sb.Replace("<%now%>", DateTime.UtcNow.ToString());
                            sb.Replace("<%enterprise_name%>", enterprise[0].Name);
                            sb.Replace("<%enterprise_guid%>", enterprise[0].Id);
                            sb.Replace("<%machine_name%>", enterprise[0].CommServerMachineName);
                            sb.Replace("<%client_db_version%>", enterprise[0].ClientDBVersion);
                            sb.Replace("<%client_db_name%>", enterprise[0].ClientDBName);
                            sb.Replace("<%client_ip_address%>", enterprise[0].ClientIPAddress);
                            sb.Replace("<%client_agent_version%>", enterprise[0].ClientServiceVersion);
                            // A new GUID is generated for every notice, so no two notices share an
                            // id.
                            sb.Replace("<%id%>", Guid.NewGuid().ToString());
                            sb.Replace("<%last_poll%>", enterprise[0].LastPollTime.ToString());
                            Logger.Trace(this.Configuration.LogTargetName, sb.ToString());
                            base.SendEmailMessage(enterprise[0].PrimaryNotificationEmail, "GalraNo Communication Services Connectivity Restored", sb.ToString());
                        }
                        catch (Exception ex)
                        {
                            // The error is caught here so that a mail failure still lets the flag
                            // be cleared and the statistics be updated below.
                            base.HandleException(ex, "Failed To Send Notification Message " + m_GalraNoObject.Id);
                        } // end try catch
                    } // end if (enterprise[0].NotificationSent == true)

                    // The flag is cleared whether or not the mail went out, and before
                    // UpdateConnectionStats runs, so that call sees it as false.
                    enterprise[0].NotificationSent = false;
                    enterprise[0].UpdateConnectionStats(cdb, m_GalraNoObject.SiteInfo);
                }
                else
                {
                    Logger.Error(this.Configuration.LogTargetName, "Can not find Enterprise id :  " + m_GalraNoObject.Id);
                }
            }
            catch (Exception ex)
            {
                this.HandleException(ex, "ServerMessageSpecificProcessing");
                bReturn = false;
            }
            return bReturn;
        }
    } // end class
} // end namespace
