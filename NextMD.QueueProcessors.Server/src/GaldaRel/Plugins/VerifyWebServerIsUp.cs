/*
 * Polls a configured web address and sends e-mail when it has stayed unreachable past a timeout,
 * then sends another e-mail once it answers again. VerifyWebServerIsUpConfig holds the address,
 * credentials, timeout, notification addresses and the site-down and notification-sent flags, and
 * it loads and saves them by key. VerifyWebServerIsProccessor reads the last successful connect
 * time from a configuration option when it is built. On each poll it POSTs to the address, stores
 * a new connect time on success, and uses the config's NotificationEmailSent flag so that at most
 * one outage e-mail goes out before a restored e-mail resets it.
 */
using System;
using System.ComponentModel;
using System.Text;
using System.Net;
using System.IO;
using System.Xml.Serialization;
using GalraNo.GaldaRel.Contracts;
using GalraNo.GaldaRel.Data;
using GalraNo.Core.EM;
using GalraNo.Core.Network;
using GalraNo.GaldaRel.Messages;
using GalraNo.GaldaRel.Practice;
using GalraNo.GaldaRel.Attributes;
using GalraNo.GaldaRel.Guardian;
using GalraNo.Core;
using GalraNo.Core.ExceptionHandling;
using GalraNo.Core.Logging;

namespace GalraNo.GaldaRel.Plugins
{
    [Serializable]
    [QueueProcessorMinDBVersionAttribute()]
    [GlobalizedCategoryAttribute("CategoryGaldaRel", typeof(VerifyWebServerIsUpConfig), "GalraNo.GaldaRel.Properties.Resources")]
    [GlobalizedNameAttribute("NameGaldaRelVerifyServerIsUp", typeof(VerifyWebServerIsUpConfig), "GalraNo.GaldaRel.Properties.Resources")]
    [GlobalizedDescriptionAttribute("DescriptionGaldaRelVerifyServerIsUp", typeof(VerifyWebServerIsUpConfig), "GalraNo.GaldaRel.Properties.Resources")]
    public class VerifyWebServerIsUpConfig : QueueProcessorConfigServer
    {
        /// <summary>
        /// Setting keys; SetValue matches them against the trimmed, upper-cased field name, so each
        /// must stay upper case.
        /// </summary>
        private const string ConfigDeadSiteTimeOut = "SITE TIMEOUT";
        private const string ConfigPrimaryEmail = "PRIMARY EMAIL";
        private const string ConfigSecondaryEmail = "SECONDARY EMAIL";
        private const string ConfigSiteIsDown = "SITE IS DOWN";
        private const string ConfigNotificationSent = "NOTIFICATION SENT";
        private const string ConfigURL = "URL";
        private const string ConfigURLPassword = "PWD";
        private const string ConfigURLUser = "UID";

        private bool m_NotificationEmailSent = false;
        private bool m_SiteIsDown = false;
        private string m_PrimaryNotificationAddress = String.Empty;
        private string m_SecondaryNotificationAddress = String.Empty;
        private string m_URL = String.Empty;
        private string m_URLUser = String.Empty;
        private string m_URLPassword = String.Empty;
        /// <summary>
        /// Minutes allowed since the last successful connect before an outage e-mail is sent.
        /// </summary>
        private int m_DeadAgentTimeOut = 30;


        public VerifyWebServerIsUpConfig()
            : base()
        {
        }

        public VerifyWebServerIsUpConfig(OdbcDataSource dsn, string InstanceId)
            : base(dsn, Properties.Resources.NameGaldaRelVerifyServerIsUp, InstanceId)
        {
        }

        /// <summary>
        /// Unlike the other config, this method has no try/catch. A non-numeric timeout makes
        /// Convert.ToInt32 throw to the caller.
        /// </summary>
        protected override bool SetValue(string FldName, string val)
        {
            bool break_even = true;

            switch (FldName.Trim().ToUpper())
            {
                case ConfigDeadSiteTimeOut:
                    m_DeadAgentTimeOut = System.Convert.ToInt32(val);
                    break;
                case ConfigSiteIsDown:
                    m_SiteIsDown = UtilityFunctions.ConvertToBool(val);
                    break;
                case ConfigNotificationSent:
                    m_NotificationEmailSent = UtilityFunctions.ConvertToBool(val);
                    break;
                case ConfigSecondaryEmail:
                    m_SecondaryNotificationAddress = val.ToString();
                    break;
                case ConfigPrimaryEmail:
                    m_PrimaryNotificationAddress = val.ToString();
                    break;
                case ConfigURL:
                    m_URL = val.ToString();
                    break;
                case ConfigURLPassword:
                    m_URLPassword = val.ToString();
                    break;
                case ConfigURLUser:
                    m_URLUser = val.ToString();
                    break;

                default:
                    //The base type can check for other settings.
                    break_even = base.SetValue(FldName, val);
                    break;
            }
            return break_even;
        }

        public override bool Save(ref ClientDatabaseConnection cdb)
        {
            bool retValue = true;

            try
            {
                //perform the base class save
                retValue = base.Save(ref cdb);

                // The eight settings are written in order, and each runs only if every earlier
                // write succeeded. Any failure aborts them all together.
                using (TransactionalBlock tb = new TransactionalBlock(cdb))
                {
                    if (retValue == true)
                    {
                        retValue = SaveSetting(ref cdb, ConfigDeadSiteTimeOut, m_DeadAgentTimeOut.ToString());
                    }

                    if (retValue == true)
                    {
                        retValue = SaveSetting(ref cdb, ConfigPrimaryEmail, m_PrimaryNotificationAddress.ToString());
                    }

                    if (retValue == true)
                    {
                        retValue = SaveSetting(ref cdb, ConfigSecondaryEmail, m_SecondaryNotificationAddress.ToString());
                    }

                    if (retValue == true)
                    {
                        // Booleans are saved through ToString, which gives "True" or "False".
                        retValue = SaveSetting(ref cdb, ConfigSiteIsDown, m_SiteIsDown.ToString());
                    }

                    if (retValue == true)
                    {
                        retValue = SaveSetting(ref cdb, ConfigNotificationSent, m_NotificationEmailSent.ToString());
                    }
                    if (retValue == true)
                    {
                        retValue = SaveSetting(ref cdb, ConfigURL, m_URL.ToString());
                    }
                    if (retValue == true)
                    {                                                
                        retValue = SaveSetting(ref cdb, ConfigURLPassword, m_URLPassword.ToString());
                    }
                    if (retValue == true)
                    {
                        retValue = SaveSetting(ref cdb, ConfigURLUser, m_URLUser.ToString());
                    }



                    if (retValue == true)
                    {
                        // Nothing here writes a flat settings file.
                        tb.Complete();
                    }
                    else
                    {
                        tb.Abort();
                    }
                }
            }
            catch (Exception ex)
            {
                ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(ex);
                retValue = false;
            }

                return retValue;
        }

 


        [Category("Message Processing")]
        [Browsable(true)]
        [Description("Primary Email Notification")]
        public string PrimaryEmailNotification
        {
            get { return m_PrimaryNotificationAddress; }
            set { m_PrimaryNotificationAddress = value; }
        }

        [Browsable(true)]
        [Category("Message Processing")]
        [Description("Secondary Email Notification")]
        public string SecondaryEmailNotification
        {
            get { return m_SecondaryNotificationAddress; }
            set { m_SecondaryNotificationAddress = value; }
        }

        [Browsable(true)]
        [Category("Message Processing")]
        [Description("Has the notification Email been sent?")]
        public bool NotificationEmailSent
        {
            get { return m_NotificationEmailSent; }
            set { m_NotificationEmailSent = value; }
        }

        [Description("Flag indicating if the site is down")]
        [Browsable(true)]
        [Category("Message Processing")]          
        public bool SiteIsDown
        {
            get { return m_SiteIsDown; }
            set { m_SiteIsDown = value; }
        }

        [Browsable(true)]
        [Description("Time in minutes before an dead client notification message is sent")]
        [Category("Message Processing")]
        public int DeadAgentTimeOut
        {
            get { return m_DeadAgentTimeOut; }
            set { m_DeadAgentTimeOut = value; }
        }


        [Browsable(true)]
        [Description("URL")]
        [Category("Message Processing")]
        public string URL
        {
            get { return m_URL; }
            set { m_URL = value; }
        }

        

        [Description("URL USer")]
        [Browsable(true)]
        [Category("Message Processing")]
        public string URLUser
        {
            get { return m_URLUser; }
            set { m_URLUser = value; }
        }

        [Category("Message Processing")]
        [Description("URL Password")]
        [Browsable(true)]
        public string URLPassword
        {
            get { return m_URLPassword; }
            set { m_URLPassword = value; }
        }


        /// <summary>
        /// Sets the class members to their default values
        /// </summary>
        protected override void SetDefaultValues()
        {
            base.SetDefaultValues();
            Interval = PollingInterval.Minutes;
            // Polls every 30 minutes, which matches the default 30-minute timeout.
            PollingPeriod = 30;
        }
    }

    [QueueProcessorMinDBVersionAttribute()]
    [QueueProcessorConfigClassAttribute(typeof(VerifyWebServerIsUpConfig), QueueProcessorScope.Foothold)]
    [GlobalizedCategoryAttribute("CategoryGaldaRel", typeof(VerifyWebServerIsUpConfig), "GalraNo.GaldaRel.Properties.Resources")]
    [GlobalizedNameAttribute("NameGaldaRelVerifyServerIsUp", typeof(VerifyWebServerIsUpConfig), "GalraNo.GaldaRel.Properties.Resources")]
    [GlobalizedDescriptionAttribute("DescriptionGaldaRelVerifyServerIsUp", typeof(VerifyWebServerIsUpConfig), "GalraNo.GaldaRel.Properties.Resources")]
    public class VerifyWebServerIsProccessor : QueueProcessorBase<VerifyWebServerIsUpConfig>
    {
        /// <summary>
        /// Time of the last successful POST. HandleMessageProcessing compares it with
        /// DeadAgentTimeOut to decide when the site counts as down.
        /// </summary>
        private DateTime m_LastConnectTime;

        /// <summary>
        /// Templates loaded from resources. Each send copies them before replacing the
        /// &lt;%now%&gt;, &lt;%web_site%&gt; and &lt;%machine_name%&gt; placeholders, so the
        /// templates stay reusable.
        /// </summary>
        private StringBuilder EmailBody;
        private StringBuilder EmailConnectivityRestored;

        /// <summary>
        /// Option name under which the last connect time is stored, together with the processor
        /// name and instance name.
        /// </summary>
        private const string ConfigLastConnectTime = "Last Connect Time";

        public VerifyWebServerIsProccessor(OdbcDataSource dsn, string instanceId)
            : base(dsn, new VerifyWebServerIsUpConfig(dsn, instanceId), Properties.Resources.NameGaldaRelVerifyServerIsUp)
        {
            EmailBody = new StringBuilder(Properties.Resources.EmaiThirdPartyWebSiteIsDown);
            EmailConnectivityRestored = new StringBuilder(Properties.Resources.EmaiThirdPartyWebSiteConnectivityRestored);

            // Loads the saved connect time at construction, so an outage that began before a
            // restart still counts toward the timeout.
            using (ClientDatabaseConnection cdb = GetDBConnection())
            {
                FetchLastConnectTime(cdb);
            }
        }

        public VerifyWebServerIsProccessor(OdbcDataSource dsn, VerifyWebServerIsUpConfig config, MessageHandlerDictionary handlers)
            : base(dsn, config, Properties.Resources.NameGaldaRelVerifyServerIsUp)
        {
            EmailBody = new StringBuilder(Properties.Resources.EmaiThirdPartyWebSiteIsDown);
            EmailConnectivityRestored = new StringBuilder(Properties.Resources.EmaiThirdPartyWebSiteConnectivityRestored);

            using (ClientDatabaseConnection cdb = GetDBConnection())
            {
                FetchLastConnectTime(cdb);
            }
        }

        /// <summary>
        /// Always returns an empty string; failures are only logged through ExceptionHandler.
        /// </summary>
        protected override string HandleMessageProcessing()
        {
            string error = "";
            VerifyWebServerIsUpConfig cfg = Config;

            try
            {
                using (ClientDatabaseConnection cdb = GetDBConnection())
                {
                    try
                    {
                        
                        // A true result means a response came back without an exception; the
                        // response body is not checked.
                        if (PostMessage(cfg.URL, cfg.URLUser, cfg.URLPassword))
                        {
                            m_LastConnectTime = DateTime.Now;
                            SaveLastConnectTime(cdb);
                            // A restored e-mail is sent only after an outage e-mail went out.
                            // Clearing the flag then lets a later outage trigger a new one.
                            if (cfg.NotificationEmailSent == true)
                            {
                                StringBuilder sbBody = new StringBuilder(EmailConnectivityRestored.ToString());
                                // PrimaryEmailNotification may hold several addresses separated by
                                // '|'. Each gets its own e-mail, with the secondary address as
                                // BCC.
                                string[] emailsTo = cfg.PrimaryEmailNotification.Split('|');

                                sbBody.Replace("<%now%>", DateTime.Now.ToString());
                                sbBody.Replace("<%web_site%>", cfg.URL);
                                sbBody.Replace("<%machine_name%>", System.Environment.MachineName);

                                foreach (string to in emailsTo)
                                {
                                    SendEmailMessage(to, cfg.SecondaryEmailNotification, "Connectivity Restored To Third Party Website", sbBody.ToString());
                                }
                                cfg.NotificationEmailSent = false;
                            }
                        }
                        else
                        {
                            //Only send email message if the email address's are configured. 
                            if (cfg.PrimaryEmailNotification != "" || cfg.SecondaryEmailNotification != "")
                            {
                                // For example, with a last connect at 10:00 and a timeout of 30, a
                                // failed poll at 10:20 sends nothing and one at 10:31 sends the
                                // e-mail. The flag then blocks repeats until the site answers.
                                if (m_LastConnectTime.AddMinutes(cfg.DeadAgentTimeOut) < DateTime.Now && cfg.NotificationEmailSent == false)
                                {
                                    StringBuilder sbBody = new StringBuilder(EmailBody.ToString());
                                    sbBody.Replace("<%now%>", DateTime.Now.ToString());
                                    sbBody.Replace("<%web_site%>", cfg.URL);
                                    sbBody.Replace("<%machine_name%>", System.Environment.MachineName);

                                    string[] emailsTo = cfg.PrimaryEmailNotification.Split('|');

                                    foreach (string to in emailsTo)
                                    {
                                        SendEmailMessage(to, cfg.SecondaryEmailNotification, "Unable to Contact third party web site", sbBody.ToString());
                                    }

                                    cfg.NotificationEmailSent = true;
                                }
                            }
                        }

                    }
                    catch (Exception ex)
                    {
                        ExceptionHandler.ShowGUI = false;
                        ExceptionHandler.HandleException(ex, m_LogName);
                    }
                    SaveLastRunTime(cdb, (NGWebObject)m_ServiceAccount);
                }
            }
            catch (Exception ex)
            {
                ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(ex, m_LogName);
            }

            return error;
        }

        /// <summary>
        /// Returns false when sending fails. A non-empty LastErrorMessage is turned into an
        /// exception so that it gets the same logging as a thrown error.
        /// </summary>
        private bool SendEmailMessage(string email, string ccemail, string subject, string body)
        {
            bool bResult = true;
            try
            {
                Email email1 = new Email();
                email1.SMTPServer = Config.EmailServer;
                email1.FromAddress = Config.SMTPFromEMAILAddress;
                email1.ToAddress = email;
                email1.ToBCCAddress = ccemail;
                email1.Send(subject, body);

                if (email1.LastErrorMessage != "")
                {
                    throw new Exception(email1.LastErrorMessage);
                }
            }
            catch (Exception ex)
            {
                ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(ex, m_LogName);
                bResult = false;
            }
            return (bResult);
        }


        /// <summary>
        /// Sends an empty POST with Basic authorization and a 10-second timeout. It returns false
        /// if the request stream or the response throws. That includes the WebException that
        /// GetResponse raises for error HTTP status codes.
        /// </summary>
        private bool PostMessage(string URL, string UserName, string Password)
        {
            string sSendBody = "";
            WebResponse oResponse = null;
            StreamReader reader = null;
            System.IO.Stream dataStream = null;
            string responseFromServer = string.Empty;

            WebRequest request = WebRequest.Create(URL);

            //Convert to array of bytes.
            byte[] data = new ASCIIEncoding().GetBytes(sSendBody);
            // The header value comes from GetHeaderString. If that fails, it is an empty string.
            request.Headers.Add("Authorization", GetHeaderString(UserName, Password));
            request.Timeout = 10000;

            //Set the method to "POST".
            request.Method = "POST";
            // The body is an empty string, so ContentLength is 0 and the write below sends no
            // bytes.
            request.ContentLength = data.Length;

            try
            {
                //Get the request stream.
                dataStream = request.GetRequestStream();

                //Write the information to the request stream.
                dataStream.Write(data, 0, data.Length);
            }
            catch (Exception ex)
            {
                System.Console.WriteLine(ex.Message);
                // A connection failure is written only to the console, not to ExceptionHandler,
                // before reporting the site as unreachable.
                return false;
            }
            finally
            {
                //Close the Stream object.
                if (dataStream != null) dataStream.Close();
            }

            //Get the response.
            try
            {
                oResponse = request.GetResponse();
                System.Console.WriteLine("Got the response");

                // Display the content.
                if (oResponse != null)
                {
                    reader = new StreamReader(oResponse.GetResponseStream());
                    // The response text is read and trimmed but never inspected.
                    responseFromServer = reader.ReadToEnd().Trim();
                    System.Console.WriteLine("read the response");
                    System.Console.WriteLine((responseFromServer == null).ToString());
                }
                else
                {
                    System.Console.WriteLine("No message returned!");
                }

            }
            catch (Exception ex)
            {
                ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(ex, m_LogName);
                return false;
            }
            finally
            {
                if (reader != null) reader.Close();
            }

            return true;
        }

        /// <summary>
        /// Joins user name and password with a colon and Base64-encodes the UTF-8 bytes. For
        /// example, "u" and "p" give "u:p", which becomes " Basic dTpw", with the leading space.
        /// </summary>
        private string GetHeaderString(string SureScriptsUserName, string SureScriptsPassword)
        {
            string sResult = "";

            try
            {
                sResult = " Basic " + Convert.ToBase64String(System.Text.Encoding.UTF8.GetBytes(SureScriptsUserName + ":" + SureScriptsPassword));
            }
            catch (Exception ex)
            {
                ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(ex, m_LogName);
            }
            return sResult;
        }

        /// <summary>
        /// If no option is stored, a fixed 1980 date is used, so the timeout counts as already
        /// passed. A value that fails DateTime.Parse leaves the field at DateTime.MinValue, which
        /// has the same effect, and returns false.
        /// </summary>
        protected bool FetchLastConnectTime(ClientDatabaseConnection DBConn)
        {
            bool bResult = true;
            try
            {


                ConfigurationOptionCollection options = new ConfigurationOptionCollection(DBConn, base.Name, Config.InstanceName, ConfigLastConnectTime);

                if (options.Count > 0)
                {
                    // Parsed with the current culture, so it depends on SaveLastConnectTime having
                    // written it under the same culture.
                    m_LastConnectTime = DateTime.Parse(options[0].Value.ToString());
                }
                else
                {
                    m_LastConnectTime = new DateTime(1980, 01, 01, 12, 0, 0);
                }

            }
            catch (Exception ex)
            {
                bResult = false;
                ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(ex, m_LogName);
            }

            return (bResult);
        }

        /// <summary>
        /// Saves the connect time as a culture-formatted string under the same name/instance/key
        /// triple that FetchLastConnectTime reads. Failures are logged and return false.
        /// </summary>
        protected bool SaveLastConnectTime(ClientDatabaseConnection DBConn)
        {
            bool bResult = true;
            try
            {
                ConfigurationOption coSite = new ConfigurationOption(base.Name, Config.InstanceName, ConfigLastConnectTime, m_LastConnectTime.ToString());
                coSite.Save(DBConn, (NGWebObject)m_ServiceAccount);
            }
            catch (Exception ex)
            {
                bResult = false;
                ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(ex, m_LogName);
            }

            return (bResult);
        }

    }
}
