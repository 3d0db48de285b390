/*
 * Finds enterprises through a collection loaded with a configured timeout in minutes, marks each
 * one as notified and emails its notification addresses a filled-in inactivity message. The
 * configuration class stores that timeout, defaults to polling every ten minutes, and reads and
 * writes the timeout through a single setting key. Each run opens one connection and updates each
 * enterprise's notification-sent flag. When either notification address is non-empty, it then
 * copies the resource email template, replaces its placeholders with server, database and
 * enterprise details, and sends it through SendEmailMessage.
 */
using System;
using System.Text;
using System.ComponentModel;
using GalraNo.Core.Network;
using GalraNo.Core.ExceptionHandling;
using GalraNo.NextMD.Data;
using GalraNo.NextMD.Attributes;
using GalraNo.NextMD.Messages;
using GalraNo.NextMD.Properties;
using GalraNo.NextMD.Contracts;
using GalraNo.NextMD.Practice;

namespace GalraNo.NextMD.Plugins
{
    /// <summary>
    /// NextMD Server Inactive Client Notification Class
    /// </summary>
    [Serializable]
    [GlobalizedCategory("CategoryNextMD", typeof(ServerInactiveClientNotificationConfig), "GalraNo.NextMD.Properties.Resources")]
    [GlobalizedName("NameNextMDInactiveAgents", typeof(ServerInactiveClientNotificationConfig), "GalraNo.NextMD.Properties.Resources")]
    [GlobalizedDescription("DescriptionNextMDInactiveAgents", typeof(ServerInactiveClientNotificationConfig), "GalraNo.NextMD.Properties.Resources")]
    [QueueProcessorMinDBVersion]
    public class ServerInactiveClientNotificationConfig : QueueProcessorConfigServer
    {
        #region Property Setup

        /// <summary>
        /// The stored setting name; SetValue matches it through the upper-cased literal "DEAD AGENT
        /// TIMEOUT", so the two must stay equal ignoring case.
        /// </summary>
        private const string ConfigDeadAgentTimeOut = "Dead Agent Timeout";

        /// <summary>
        /// Starts at 30 minutes from this initializer; SetDefaultValues does not change it.
        /// </summary>
        private int m_DeadAgentTimeOut = 30;
        [Category("Message Processing"), Description("Time in minutes before an dead client notification message is sent"), Browsable(true)]
        public int DeadAgentTimeOut
        {
            get { return m_DeadAgentTimeOut; }
            set { m_DeadAgentTimeOut = value; }
        }

        #endregion

        #region Constructor & Set Default Values

        public ServerInactiveClientNotificationConfig()
            : base()
        {

        }

        /// <summary>
        /// Constructor
        /// </summary>
        /// <param name="dsn"></param>
        /// <param name="instanceId"></param>
        public ServerInactiveClientNotificationConfig(OdbcDataSource dsn, string instanceId)
            : base(dsn, Resources.NameNextMDInactiveAgents, instanceId)
        {
        }

        /// <summary>
        /// Unlike SetValue in the other configs, there is no try here, so a timeout that is not an
        /// integer throws to the caller, while a null value becomes 0 through Convert.ToInt32.
        /// </summary>
        protected override bool SetValue(string FldName, string val)
        {
            bool RetVal = true;



            switch (FldName.Trim().ToUpper())
            {
                case "DEAD AGENT TIMEOUT":
                     m_DeadAgentTimeOut = Convert.ToInt32(val);
                    break;

                default:
                    RetVal = base.SetValue(FldName, val);
                    break;
            }
            return RetVal;
        }

        public override bool Save(ref ClientDatabaseConnection cdb)
        {
            bool rv = true;
            try
            {

                rv = base.Save(ref cdb);
                using (TransactionalBlock trans = new TransactionalBlock(cdb))
                {
                    // A zero or negative timeout is replaced with 30 in the field itself before
                    // saving, so the stored and in-memory values agree; e.g. a null setting parsed
                    // to 0 is saved as 30.
                    if (m_DeadAgentTimeOut <= 0) m_DeadAgentTimeOut = 30;
                    if (rv) rv = SaveSetting(ref cdb, ConfigDeadAgentTimeOut, m_DeadAgentTimeOut.ToString());

                    if (rv)
                        trans.Complete();
                    else
                        trans.Abort();
                }
            }
            catch (Exception ex)
            {
                ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(ex);
                rv = false;
            }
            return rv;
        }

        /// <summary>
        /// Base defaults first, then polling in minutes with a period of 10; the timeout keeps its
        /// field initializer.
        /// </summary>
        protected override void SetDefaultValues()
        {
            base.SetDefaultValues();
            Interval = PollingInterval.PollingMinutes;
            PollingPeriod = 10;
        }
        #endregion
    }

    /// <summary>
    /// NextMD Inactive Client Notification
    /// </summary>
    [QueueProcessorConfigClass(typeof(ServerInactiveClientNotificationConfig), QueueProcessorScope.Server)]
    [GlobalizedDescription("DescriptionNextMDInactiveAgents", typeof(ServerInactiveClientNotificationConfig), "GalraNo.NextMD.Properties.Resources")]
    [GlobalizedCategory("CategoryNextMD", typeof(ServerInactiveClientNotificationConfig), "GalraNo.NextMD.Properties.Resources")]
    [QueueProcessorMinDBVersion]
    [GlobalizedName("NameNextMDInactiveAgents", typeof(ServerInactiveClientNotificationConfig), "GalraNo.NextMD.Properties.Resources")]
    public class ServerInactiveClientNotification : QueueProcessorBase<ServerInactiveClientNotificationConfig>
    {

        private bool DoesActivityTableExist;
        StringBuilder EmailBody;

        public ServerInactiveClientNotification(OdbcDataSource dsn, string instanceId)
            : base(dsn, new ServerInactiveClientNotificationConfig(dsn, instanceId), Properties.Resources.NameNextMDInactiveAgents)
        {
            using (ClientDatabaseConnection cdb = GetDBConnection())
            {
                DoesActivityTableExist = cdb.DoesTableExist("NEXTMD_CLIENT_ACTIVITY");
            }
            // The template is loaded once per instance and never modified; each email works on a
            // copy.
            EmailBody = new StringBuilder(Resources.EmailDeadAgentNotification);
        }

        //  Server based
        public ServerInactiveClientNotification(OdbcDataSource dsn, ServerInactiveClientNotificationConfig config, MessageHandlerDictionary handlers)
            : base(dsn, config, Properties.Resources.NameNextMDInactiveAgents)
        {
            using (ClientDatabaseConnection cdb = GetDBConnection())
            {
                DoesActivityTableExist = cdb.DoesTableExist("NEXTMD_CLIENT_ACTIVITY");
            }
            EmailBody = new StringBuilder(Resources.EmailDeadAgentNotification);
        }

        /// <summary>
        /// Always returns an empty string, since failures are only logged. An exception for any
        /// enterprise, such as a null ClientDBName or ClientIPAddress reaching Trim, ends the loop
        /// for the enterprises after it.
        /// </summary>
        protected override string HandleMessageProcessing()
        {
            string strReturn = "";
            try
            {
                using (ClientDatabaseConnection cdb = GetDBConnection())
                {
                    NextMDEnterpriseCollection entcoll = new NextMDEnterpriseCollection(cdb, Config.DeadAgentTimeOut);
                    foreach (NextMDEnterprise ent in entcoll)
                    {
                        GalraNo.Core.Logging.Logger.Info(Config.LogTargetName, String.Format("Sending Notification to {0}, {1}", ent.Id, ent.Name));

                        // The flag is updated before the address check and before sending, and
                        // SendEmailMessage's result is ignored, so this call runs even when no
                        // email goes out or the send fails.
                        ent.UpdateNotificationSentFlag(cdb, true);

                        //send email
                        if (ent.PrimaryNotificationEmail != "" || ent.SecondaryNotificationEmail != "")
                        {
                            // Working on a copy keeps EmailBody's placeholders intact for the next
                            // enterprise.
                            StringBuilder sb = new StringBuilder(EmailBody.ToString());
                            // Times are written in local time using the current culture's default
                            // format.
                            sb.Replace("<%now%>", DateTime.Now.ToString());
                            sb.Replace("<%time_out%>", Config.DeadAgentTimeOut.ToString());
                            sb.Replace("<%ncs_server%>", System.Environment.MachineName);
                            sb.Replace("<%ncs_database%>", Config.DSNEntry.Dsn);
                            sb.Replace("<%enterprise_name%>", ent.Name);
                            sb.Replace("<%enterprise_guid%>", ent.Id);
                            sb.Replace("<%machine_name%>", ent.CommServerMachineName);
                            sb.Replace("<%client_db_version%>", ent.ClientDBVersion);
                            sb.Replace("<%client_db_name%>", ent.ClientDBName.Trim());
                            sb.Replace("<%client_ip_address%>", ent.ClientIPAddress.Trim());
                            sb.Replace("<%client_agent_version%>", ent.ClientServiceVersion);
                            // A new GUID for each email, so every message gets a different id,
                            // even for the same enterprise.
                            sb.Replace("<%id%>", System.Guid.NewGuid().ToString());

                            sb.Replace("<%last_poll%>", ent.LastPollTime.ToString());
                            // The complete body is traced before sending.
                            GalraNo.Core.Logging.Logger.Trace(Config.LogTargetName, sb.ToString());

                            SendEmailMessage(ent.PrimaryNotificationEmail, ent.SecondaryNotificationEmail, "GalraNo Communication Services Inactivity Notification : " + ent.Name, sb.ToString());
                        }

                    }
                }
            }
            catch (Exception ex)
            {
                ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(ex, m_LogName);
            }
            return strReturn;

        }
        /// <summary>
        /// Sends to the primary address with the secondary address as a blind copy, using the
        /// configured SMTP server and sender. A non-empty LastErrorMessage after Send is raised as
        /// an exception so it is logged the same way as a thrown one, and the method then returns
        /// false.
        /// </summary>
        private bool SendEmailMessage(string email, string ccemail, string subject, string body)
        {
            bool rtnVal = true;
            try
            {
                Email Mail = new Email();
                Mail.SMTPServer = Config.EmailServer;
                Mail.FromAddress = Config.SMTPFromEMAILAddress;
                Mail.ToAddress = email;
                Mail.ToBCCAddress = ccemail;
                Mail.Send(subject, body);
                if (Mail.LastErrorMessage != "")
                {
                    throw new Exception(Mail.LastErrorMessage);
                }
            }
            catch (Exception ex)
            {
                ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(ex, m_LogName);
                rtnVal = false;
            }
            return rtnVal;
        }
    }

}
