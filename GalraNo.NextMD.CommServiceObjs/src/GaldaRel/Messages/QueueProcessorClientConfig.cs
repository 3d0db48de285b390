/*
 * Holds the settings a queue processor reads and writes as named key/value pairs, in a client
 * variant and a server variant. The client side covers the web service address, certificate,
 * proxy, port, batch size and compression. The server side covers email, the root web address, X12
 * and medical history conversion, and message age. In each class, SetValue matches an incoming key
 * against a nested constants class and hands unknown keys to the base class. Save writes the same
 * keys back inside a transactional block after base.Save has run. SetDefaultValues and
 * ResetDefaults restore starting values, and the attributed properties expose each field to a
 * property-grid style editor.
 */
using System;
using System.Windows.Forms;
using System.IO;
using System.Net;
using GalraNo.Core.ExceptionHandling;
using System.ComponentModel;
using System.Text;
using System.Security.Cryptography.X509Certificates;
using System.Net.Security;
using GalraNo.GaldaRel.Contracts;
using GalraNo.Core.Generics;

namespace GalraNo.GaldaRel.Messages
{
    /// <summary>
    /// Client-side settings. Fields start from their initializers, and SetValue then overwrites
    /// them one key at a time as stored pairs are loaded.
    /// </summary>
    [Serializable]
    public class QueueProcessorConfigClient : QueueProcessorConfigBase, iClientCommunicationsConfig
    {
        #region Class Constants

        /// <summary>
        /// Repository key names. SetValue compares them with the incoming key after Trim and
        /// ToUpper, so each must stay upper case. Save must write under the same constant, or a
        /// saved value would never be read back.
        /// </summary>
        public class ClientConstants
        {
            public const string ServerDatabaseProfile = "SERVERIMPORTDBPROFILE";
            public const string ServerAddress = "EXPORTSERVERADDRESS";
            /// <summary>
            /// Inner spaces are part of the key. Only surrounding white space is trimmed from an
            /// incoming name, so "CERTIFICATE  NAME" with two spaces would not match.
            /// </summary>
            public const string CertificateName = "CERTIFICATE NAME";
            public const string ProxyServer = "PROXY SERVER";
            public const string MaxRecordsPerCycle = "MAX RECORDS PER CYCLE";
            public const string TcpipPort = "TCPIP PORT";
            /// <summary>
            /// SetValue also accepts "SSLCERTIFICATELOCATION" for this setting, but Save only ever
            /// writes this key.
            /// </summary>
            public const string CertificateType = "CERTIFICATE TYPE";
            public const string ServiceNameOverride = "OVERRIDE SERVICE NAME";
            public const string ServiceAccountUserId = "SERVICE USER ID";
            public const string CompressionEnabled = "COMPRESSION ENABLED";
        }

        #endregion
        #region Private Variables
        /// <summary>
        /// Neither SetDefaultValues nor ResetDefaults touches this field, so only SetValue or the
        /// property changes it.
        /// </summary>
        private bool m_CompressionEnabled = false;
        /// <summary>
        /// SetDefaultValues and ResetDefaults replace this with a normalized path that has its last
        /// character removed.
        /// </summary>
        private string m_SSLCertificateName = "NextMDWS.cer";
        /// <summary>
        /// The field is a long, but SetValue parses with Convert.ToInt32. A stored value above
        /// Int32.MaxValue therefore throws OverflowException, which SetValue's catch logs, and the
        /// previous value is kept.
        /// </summary>
        private long m_MaxRecordsPerCycle = 100;
        private string m_ServerDBProfile = "galdarel";
        private string m_ServerAddress = "if.portal.example";
        /// <summary>
        /// No key maps to this field in SetValue or Save, so it only takes its value from the
        /// initializer, the default routines or the property.
        /// </summary>
        private bool m_EnableFileWatcher = true;
        /// <summary>
        /// Empty means no proxy. Both default routines fill this from the system proxy settings.
        /// </summary>
        private string m_ProxyServer = "";
        private string m_PortNumber = "443";
        private enumCertificateTypes m_CertificateType = enumCertificateTypes.DefaultServerCert;
        private string m_ServiceOverrideName = string.Empty;
        /// <summary>
        /// Kept as a string. The property setter also copies it into m_ServiceUserAccount.
        /// </summary>
        private string m_ServiceAccountEMRUserId = "-50";
        #endregion

        /// <summary>
        /// Passes a null data source and an empty name to the base class. The next line
        /// dereferences DSNEntry, so the base must have created one even in this case.
        /// </summary>
        public QueueProcessorConfigClient()
            : base(null, string.Empty)
        {
            // Marks the connection entry as not being the portal server database; the server class
            // sets the opposite value.
            base.DSNEntry.IsPortalServerDB = false;
        }
        /// <summary>
        /// Forwards LoadFromRepository unchanged. The portal flag is set only after the base
        /// constructor returns.
        /// </summary>
        public QueueProcessorConfigClient(GalraNo.GaldaRel.Data.OdbcDataSource dsn, string name, string instanceName, bool LoadFromRepository)
            : base(dsn, name, instanceName, LoadFromRepository)
        {
            base.DSNEntry.IsPortalServerDB = false;
        }
        /// <summary>Constructor</summary>
        public QueueProcessorConfigClient(GalraNo.GaldaRel.Data.OdbcDataSource dsn, string name, string instanceName)
            : base(dsn, name, instanceName, true)
        {
            // This overload always asks the base class to load from the repository.
            base.DSNEntry.IsPortalServerDB = false;
        }
        #region Pim Process Specific Settings
        /// <summary>
        /// Sets value of variable from key pairs loaded from database or settings file.
        /// </summary>
        /// <param name="FldName">Name of value to set, key loaded from database</param>
        /// <param name="val">Value to set</param>
        protected override bool SetValue(string FldName, string val)
        {
            // Only the default branch can turn this false, through the base result. If an
            // exception is thrown inside a case, it is caught below and the method still returns
            // true.
            bool handled = true;
            try
            {

                // Example: " certificate name " becomes "CERTIFICATE NAME" and matches. A null
                // FldName, or a null val in any branch that calls Trim, throws
                // NullReferenceException, which is caught below.
                switch (FldName.Trim().ToUpper())
                {
                    case ClientConstants.ServerDatabaseProfile: m_ServerDBProfile = val.Trim(); break;
                    case ClientConstants.ServerAddress: m_ServerAddress = val.Trim(); break;
                    case ClientConstants.CertificateName: m_SSLCertificateName = val.Trim(); break;
                    case ClientConstants.ProxyServer: m_ProxyServer = val.Trim(); break;
                    // "250" gives 250. "abc" throws FormatException, which is caught below, and
                    // the field keeps its previous value.
                    case ClientConstants.MaxRecordsPerCycle: m_MaxRecordsPerCycle = Convert.ToInt32(val.Trim()); break;
                    case ClientConstants.CertificateType:
                    // Both key spellings share one branch.
                    case "SSLCERTIFICATELOCATION":
                        {
                            // A numeric string is cast straight to the enum without a range check,
                            // so an undefined number still produces an enum value. Any other text
                            // is parsed by member name, case-sensitively, and an unknown name
                            // throws ArgumentException into the catch below.
                            if (UtilityFunctions.IsNumeric(val.Trim()))
                                m_CertificateType = (enumCertificateTypes)Convert.ToInt32(val.Trim());
                            else
                                m_CertificateType = (enumCertificateTypes)Enum.Parse(typeof(enumCertificateTypes), val.Trim());
                        }; break;
                    case ClientConstants.TcpipPort: m_PortNumber = val.Trim(); break;
                    case ClientConstants.ServiceNameOverride: m_ServiceOverrideName = val.Trim(); break;
                    case ClientConstants.ServiceAccountUserId: m_ServiceAccountEMRUserId = val.Trim(); break;
                    case ClientConstants.CompressionEnabled:
                        // Starts from false so that unrecognized text ends as false rather than
                        // keeping the previous value. For example, "maybe" matches no branch and
                        // leaves false.
                        m_CompressionEnabled = false;
                        int intVal = 0;
                        // Parses the untrimmed val, which the default integer style allows because
                        // it accepts leading and trailing white space. A null val makes TryParse
                        // return false, the Trim below then throws, and the field stays false.
                        if (!int.TryParse(val, out intVal))
                        {
                            // The words match case-insensitively. Save writes bool.ToString
                            // output, "True" or "False", which this branch reads back.
                            if (val.Trim().Equals("True", StringComparison.OrdinalIgnoreCase)) { m_CompressionEnabled = true; }
                            else if (val.Trim().Equals("False", StringComparison.OrdinalIgnoreCase)) {  m_CompressionEnabled = false; }
                            else if (val.Trim().Equals("Y", StringComparison.OrdinalIgnoreCase)) { m_CompressionEnabled = true; }
                            else if (val.Trim().Equals("N", StringComparison.OrdinalIgnoreCase)) {  m_CompressionEnabled = false; }
                            else if (val.Trim().Equals("Yes", StringComparison.OrdinalIgnoreCase)) { m_CompressionEnabled = true; }
                            else if (val.Trim().Equals("No", StringComparison.OrdinalIgnoreCase)) { m_CompressionEnabled = false; }
                        }
                        else
                        {
                            // Any nonzero integer counts as true: "1" or "-3" gives true and "0"
                            // gives false.
                            if (intVal != 0) { m_CompressionEnabled = true; }
                            else { m_CompressionEnabled = false; }
                        } 
                        break;
                    // Unrecognized keys go to the base class, and its result becomes this method's
                    // return value.
                    default: handled = base.SetValue(FldName, val); break;
                }
            }
            catch (Exception ex)
            {
                // Logs without showing a dialog, then also writes the nested exception messages to
                // the console.
                ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(ex, LogTargetName);
                Console.WriteLine(UtilityFunctions.RecursiveExceptionMessage(ex));
            }
            return handled;
        }

        /// <summary>
        /// Gets/Sets Server Database Profile Name
        /// </summary>
        [Description("Server Database Profile Name, Typically this is set to 'Test' or 'Prod'"), Browsable(true), Category("Message Processing")]
        public virtual string ServerDBProfile
        {
            get { return m_ServerDBProfile; }
            set { m_ServerDBProfile = value; }
        }

        /// <summary>
        /// Gets/Sets Server Program Export Database Address
        /// </summary>
        [Description("portal.example webservices server address"), Browsable(true), Category("Message Processing")]
        public virtual string ServerAddress
        {
            get { return m_ServerAddress; }
            set { m_ServerAddress = value; }
        }

        /// <summary>
        /// Gets/Sets Client WebService ProxyServer Address
        /// </summary>
        [Description("Client Proxy Server for web services"), Browsable(true), Category("Message Processing")]
        public virtual string ProxyServerAddress
        {
            get { return m_ProxyServer; }
            set { m_ProxyServer = value; }
        }
        /// <summary>
        /// Gets/Sets Client Service Override Name
        /// </summary>
        [Description("Special Override Webservice Page Name, leave blank for default "), Browsable(true), Category("Message Processing")]
        public virtual string ServiceOverrideName
        {
            // The getter trims, but the setter stores the value as given. Save and ToString read
            // the raw field, so any surrounding white space is what gets saved and displayed.
            get { return m_ServiceOverrideName.Trim(); }
            set { m_ServiceOverrideName = value; }
        }

        /// <summary>
        /// Gets/Sets SSL certificate name
        /// </summary>
        [Description("SSL Certificate to use for encryption purposes"), Browsable(true),Category("Message Processing"),
        Editor(typeof(UIFilenameEditor), typeof(System.Drawing.Design.UITypeEditor))]
        public virtual string SSLCertificateName
        {
            get { return m_SSLCertificateName; }
            set { m_SSLCertificateName = value; }
        }
        /// <summary>
        /// TCPIP Port Number
        /// </summary>
        [Description("TCP Port Number"), Browsable(true), Category("Message Processing")]
        public virtual string TCPIPPortNumber
        {
            get { return m_PortNumber; }
            set { m_PortNumber = value; }
        }
        /// <summary>
        /// Certificate Type, This indicates where the certificate is located 
        /// </summary>
        [Description("SSL Certificate Location"), Browsable(true), Category("Message Processing")]
        public virtual enumCertificateTypes SSLCertificateLocation
        {
            // Save stores this as its integer value, which SetValue then reads back through the
            // numeric branch.
            get { return m_CertificateType; }
            set { m_CertificateType = value; }
        }
        /// <summary>
        /// Gets/Sets Maximum Records Per Polling Cycle
        /// </summary>
        [Description("Maximum Number of records to process in a single polling cycle"), Browsable(true), Category("Message Processing")]
        public virtual long MaxRecordsPerCycle
        {
            get { return m_MaxRecordsPerCycle; }
            set { m_MaxRecordsPerCycle = value; }
        }

        /// <summary>
        /// Indicates if the directory file watcher thread will be used
        /// </summary>
        [Description("Enable directory watcher thread, that will fire a polling event when a new message is written to the awaiting processing directory"), Browsable(true), Category("Message Processing")]
        public virtual bool EnableFileWatcher
        {
            get { return m_EnableFileWatcher; }
            set { m_EnableFileWatcher = value; }
        }

        /// <summary>
        /// Gets/Sets the service user account id to use when saving messages 
        /// </summary>
        [Description("EMR/EPM account id to use when saving records"), Browsable(true), Category("User Accounts")]
        public virtual string ServiceAccountEMRUserId
        {
            get { return m_ServiceAccountEMRUserId; }
            set
            {
                m_ServiceAccountEMRUserId = value;
                // Also pushes the value into the base member m_ServiceUserAccount. SetValue
                // assigns the field directly, so loading from the repository does not go through
                // this step.
                this.m_ServiceUserAccount.Id = value;
            }
        }

        /// <summary>
        /// Indicates whether the message should be compressed during transmissions
        /// </summary>
        [Description("Enable message compression for better bandwidth utilization"), Browsable(true),  Category("Message Processing")]
        public virtual bool CompressionEnabled
        {
            get { return m_CompressionEnabled; }
            set { m_CompressionEnabled = value; }
        }

        #endregion
        #region Predefined Settings String For Display To Help Differenciate Them From Other Directories
        /// <summary>
        /// Displays string of all important settings
        /// </summary>
        public override string ToString()
        {
            // Starts from the base text and appends one client line per setting, each ending in
            // CRLF. Port, certificate type, service account and compression are not included.
            System.Text.StringBuilder UI_SettingsString = new System.Text.StringBuilder(base.ToString());
            UI_SettingsString.AppendFormat("Server Database Profile : {0}\r\n", this.m_ServerDBProfile);
            UI_SettingsString.AppendFormat("Server Address : {0}\r\n", this.m_ServerAddress);
            UI_SettingsString.AppendFormat("Service Override Name Address : {0}\r\n", this.m_ServiceOverrideName);
            UI_SettingsString.AppendFormat("Proxy Server Address : {0}\r\n", this.m_ProxyServer);
            UI_SettingsString.AppendFormat("File Watcher Enabled: {0}\r\n", this.m_EnableFileWatcher);
            UI_SettingsString.AppendFormat("SSL Certificate : {0}\r\n", this.m_SSLCertificateName);
            UI_SettingsString.AppendFormat("Max Records Per Polling Cycle : {0}\r\n", this.m_MaxRecordsPerCycle.ToString());
            return UI_SettingsString.ToString();
        }
        #endregion

        #region Settings Maintance


        /// <summary>
        /// Save Settings To Repository
        /// </summary>
        public override bool Save(ref GalraNo.NextMD.Data.ClientDatabaseConnection cdb)
        {
            bool continueSave = true;
            try
            {
                // base.Save runs before and outside the transactional block. Its result gates
                // every SaveSetting call below.
                continueSave = base.Save(ref cdb);
                // Each setting is written only while every earlier step succeeded, so the first
                // false skips all remaining keys.
                using (GalraNo.GaldaRel.Data.TransactionalBlock tb = new GalraNo.GaldaRel.Data.TransactionalBlock(cdb))
                {
                    if (continueSave) continueSave = SaveSetting(ref cdb, ClientConstants.ServerDatabaseProfile, m_ServerDBProfile.ToString());
                    if (continueSave) continueSave = SaveSetting(ref cdb, ClientConstants.ServerAddress, m_ServerAddress.ToString());
                    if (continueSave) continueSave = SaveSetting(ref cdb, ClientConstants.CertificateName, m_SSLCertificateName.ToString());
                    if (continueSave) continueSave = SaveSetting(ref cdb, ClientConstants.ProxyServer, m_ProxyServer.ToString());
                    if (continueSave) continueSave = SaveSetting(ref cdb, ClientConstants.TcpipPort, m_PortNumber.ToString());
                    // Saved as an integer rather than a name, so the numeric branch of SetValue
                    // restores it.
                    if (continueSave) continueSave = SaveSetting(ref cdb, ClientConstants.CertificateType, Convert.ToInt32(m_CertificateType).ToString());
                    if (continueSave) continueSave = SaveSetting(ref cdb, ClientConstants.ServiceNameOverride, m_ServiceOverrideName.ToString());
                    if (continueSave) continueSave = SaveSetting(ref cdb, ClientConstants.ServiceAccountUserId, m_ServiceAccountEMRUserId.ToString());
                    // Writes "True" or "False", which the text branch of SetValue accepts.
                    if (continueSave) continueSave = SaveSetting(ref cdb, ClientConstants.CompressionEnabled, m_CompressionEnabled.ToString());
                    if (continueSave) continueSave = SaveSetting(ref cdb, ClientConstants.MaxRecordsPerCycle, m_MaxRecordsPerCycle.ToString());

                    // Commits only when base.Save and all ten settings succeeded; otherwise calls
                    // Abort.
                    if (continueSave) tb.Complete(); else tb.Abort();
                }
                // Runs after the block closes, whether the saves succeeded or not. It is skipped
                // only when an exception was thrown earlier.
                this.SaveFlatSettingsFile();
           }
            catch (Exception ex)
            {
                // Logs without a dialog and makes the method return false. Unlike SetValue, no log
                // target name is passed here.
                ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(ex);
                continueSave = false;
            }
            return continueSave;
        }
        protected override void SetDefaultValues()
        {
            // Object Defaults
            try
            {
                // Base defaults are applied first so that the assignments below take precedence.
                base.SetDefaultValues();
                this.m_CertificateType = enumCertificateTypes.DefaultServerCert;
                // Always true, because the type was assigned on the line above.
                if (this.m_CertificateType == enumCertificateTypes.DefaultServerCert)
                {
                    this.m_SSLCertificateName = GalraNo.GaldaRel.UtilityFunctions.NormalizePath("NextMDWS.cer");
                    // Removes the final character of whatever NormalizePath returned.
                    this.m_SSLCertificateName = this.m_SSLCertificateName.Substring(0, this.m_SSLCertificateName.Length - 1);
                }

                this.m_ServerDBProfile = "galdarel";
                this.m_ServerAddress = "if.portal.example";
                this.m_ServiceOverrideName = string.Empty;
                this.m_EnableFileWatcher = true;
                this.m_PortNumber = "443";
                try
                {
                    // GetProxy returns the proxy to use for the given address, or the address
                    // itself when the system bypasses the proxy for it.
                    IWebProxy iWP = WebRequest.DefaultWebProxy;
                    Uri uriGaldaRel = new Uri("https://www.portal.example");
                    // If DefaultWebProxy is null, this call throws NullReferenceException, and the
                    // inner catch clears the proxy.
                    Uri uriProxy = iWP.GetProxy(uriGaldaRel);
                    if (uriProxy != null)
                    {
                        // Uri equality compares values, not references, so a bypassed address
                        // compares equal to uriGaldaRel here.
                        if (uriProxy != uriGaldaRel)
                        {
                            // Stores the proxy address as text so it can be edited and saved as a
                            // plain string.
                            this.m_ProxyServer = uriProxy.ToString();
                        }
                        else
                        {
                            this.m_ProxyServer = string.Empty;
                        }
                    }
                    else
                    {
                        this.m_ProxyServer = string.Empty;
                    }
                }
                catch (Exception ex)
                {
                    // A failure in proxy detection only clears the proxy. The defaults already
                    // assigned above stay in place.
                    this.m_ProxyServer = string.Empty;
                    ExceptionHandler.ShowGUI = false;
                    ExceptionHandler.HandleException(ex, LogTargetName);
                }
            }
            catch (Exception ex)
            {
                // Catches failures from the base defaults or the certificate path and logs them
                // without a dialog.
                ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(ex, LogTargetName);
            }
        }

        /// <summary>
        /// Restores the same values as SetDefaultValues but leaves m_MaxRecordsPerCycle,
        /// m_CompressionEnabled and m_ServiceAccountEMRUserId at their current values.
        /// </summary>
        public override void ResetDefaults()
        {
            base.ResetDefaults();
            m_SSLCertificateName = GalraNo.GaldaRel.UtilityFunctions.NormalizePath("NextMDWS.cer");
            m_SSLCertificateName = m_SSLCertificateName.Substring(0, m_SSLCertificateName.Length - 1);
            m_ServerDBProfile = "galdarel";
            m_ServerAddress = "if.portal.example";
            // Only a starting point; the proxy detection below overwrites it in every path.
            m_ProxyServer = "";
            m_EnableFileWatcher = true;
            m_CertificateType = enumCertificateTypes.DefaultServerCert; 
            m_PortNumber = "443";
            m_ServiceOverrideName = string.Empty;
            try
            {
                // The same detection as in SetDefaultValues: the system proxy is used unless the
                // address is bypassed, and it is cleared on null or error.
                IWebProxy iWP = WebRequest.DefaultWebProxy;
                Uri uriGaldaRel = new Uri("https://www.portal.example");
                Uri uriProxy = iWP.GetProxy(uriGaldaRel);
                if (uriProxy != null)
                {
                    if (uriProxy != uriGaldaRel)
                    {
                        this.m_ProxyServer = uriProxy.ToString();
                    }
                    else
                    {
                        this.m_ProxyServer = string.Empty;
                    }
                }
                else
                {
                    this.m_ProxyServer = string.Empty;
                }
            }
            catch (Exception ex)
            {
                this.m_ProxyServer = string.Empty;
                ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(ex, LogTargetName);
            }
        }

        #endregion

    }

    #region class QueueProcessorConfigServer
    /// <summary>
    /// Server-side settings for the portal database. Unlike the client class, its Save writes no
    /// flat settings file.
    /// </summary>
    public class QueueProcessorConfigServer : QueueProcessorConfigBase
    {
        #region Class Constants

        /// <summary>
        /// Compared against the trimmed, upper-cased incoming key, so these must stay upper case
        /// and match what Save writes.
        /// </summary>
        public class ServerConstants
        {
            public const string RootWebAddress = "ROOTWEBADDRESS";
            public const string SMTPServer = "SMTP SERVER";
            public const string STMPFromEmailAddress = "FROMNEXTMDEMAIL";
            public const string DisableEmail = "DISABLE EMAIL";
            public const string SMTPDebugBCCEmail = "DEBUG BCC EMAIL";
            public const string TemplateImageDir = "TEMPLATE IMAGE DIR";
            public const string IISIpAddress = "IIS IP ADDRESS";
            public const string UpconvertX12Messages = "UPCONVERT X12 MESSAGES";
            public const string MessageAge = "MESSAGE AGE";
            public const string ConvertMedHxMessages = "CONVERT MED HX MESSAGE";
        }

        #endregion
        #region Private Variables
        /// <summary>
        /// These fields have no initializers, so strings stay null and the others stay at false or
        /// zero until SetDefaultValues or SetValue assigns them.
        /// </summary>
        private string m_EmailServer;
        private string m_SMTPFromEMAILAddress;
        private string m_SMTPDebugCCEmail;
        private bool m_DisableEmail;
        private string m_RootWebAddress;
        /// <summary>
        /// No key maps to this field in SetValue or Save, so it comes only from SetDefaultValues or
        /// the property.
        /// </summary>
        private string m_EmailArchiveDir;
        private string m_TemplateImageDirectory;
        private string m_IISIpAddress;
        private bool m_UpconvertX12MessagesTo5010 = false;
        private int m_MessageAge;
        private bool m_ConvertMedHxMessages;
        #endregion

        #region Mandatory Constructors
        /// <summary>
        /// Sets no portal flag on DSNEntry, unlike the three-argument overload.
        /// </summary>
        public QueueProcessorConfigServer() { }
        public QueueProcessorConfigServer(GalraNo.GaldaRel.Data.OdbcDataSource dsn, string name, string instanceName)
            : base(dsn, name, instanceName)
        {
            // Marks the connection entry as the portal server database, the opposite of the client
            // class.
            this.DSNEntry.IsPortalServerDB = true;
        }
        #endregion

        #region Pim Process Specific Settings
        /// <summary>
        /// Sets value of variable from key pairs loaded from database or settings file.
        /// </summary>
        /// <param name="FldName">Name of value to set, key loaded from database</param>
        /// <param name="val">Value to set</param>
        protected override bool SetValue(string FldName, string val)
        {
            bool handled = true;
            // There is no try/catch here, so a null FldName or val, or any conversion error,
            // propagates to the caller.
            switch (FldName.Trim().ToUpper())
            {
                case ServerConstants.RootWebAddress: m_RootWebAddress = val.Trim(); break;
                case ServerConstants.SMTPServer: m_EmailServer = val.Trim(); break;
                case ServerConstants.STMPFromEmailAddress: m_SMTPFromEMAILAddress = val.Trim(); break;
                case ServerConstants.SMTPDebugBCCEmail: m_SMTPDebugCCEmail = val.Trim(); break;
                case ServerConstants.DisableEmail: m_DisableEmail = UtilityFunctions.ConvertToBool(val.Trim()); break;
                case ServerConstants.TemplateImageDir: m_TemplateImageDirectory = val.Trim(); break;
                case ServerConstants.IISIpAddress: m_IISIpAddress = val.Trim(); break;
                case ServerConstants.UpconvertX12Messages: m_UpconvertX12MessagesTo5010 = UtilityFunctions.ConvertToBool(val.Trim()); break;
                // "48" gives 48, while "" or "abc" gives 72, the same value SetDefaultValues uses.
                case ServerConstants.MessageAge: m_MessageAge = UtilityFunctions.IsNumeric(val.Trim()) ? int.Parse(val.Trim()) : 72; break;
                case ServerConstants.ConvertMedHxMessages: m_ConvertMedHxMessages = UtilityFunctions.ConvertToBool(val.Trim()); break;
                // Unrecognized keys go to the base class, whose result is returned.
                default: handled = base.SetValue(FldName, val); break;
            }
            return handled;
        }


        /// <summary>
        /// Default values for settings if value is not present in repository
        /// </summary>
        protected override void SetDefaultValues()
        {
            // Base defaults first, then every server field is given a value so that none stays
            // null.
            base.SetDefaultValues();
            this.m_SMTPFromEMAILAddress = string.Empty;
            this.m_SMTPDebugCCEmail = string.Empty;
            this.m_DisableEmail = false;
            this.m_RootWebAddress = "https://www.portal.example";
            this.m_EmailArchiveDir = "email_achive";
            // Defaults to the loopback address.
            this.m_EmailServer = "127.0.0.1";
            this.m_TemplateImageDirectory = @"C:\share";
            this.m_IISIpAddress = string.Empty;
            m_UpconvertX12MessagesTo5010 = false;
            // 72 matches the fallback used in SetValue when a stored age is not numeric.
            m_MessageAge = 72;
            m_ConvertMedHxMessages = false;

        }

        /// <summary>
        /// gets/sets Email Archive Directory path
        /// </summary>
        [Description("Email Archive Directory"),
        Browsable(true), Category("Folders"),
        Editor(typeof(UIFolderNameEditor), typeof(System.Drawing.Design.UITypeEditor))]
        public string EmailArchiveDir
        {
            get { return this.m_EmailArchiveDir; }
            set { m_EmailArchiveDir = value; }
        }

        /// <summary>
        /// gets/sets Email Server address
        /// </summary>
        [Description("SMTP Email Server address"), Category("Email Notification"), Browsable(true)]
        public string EmailServer
        {
            get { return m_EmailServer; }
            set { m_EmailServer = value; }
        }

        /// <summary>
        /// Gets/Sets SMTP GaldaRel EMail From Email Address
        /// </summary>
        [Description("From Email Address"), Category("Email Notification"), Browsable(true)]
        public string SMTPFromEMAILAddress
        {
            get { return m_SMTPFromEMAILAddress; }
            set { m_SMTPFromEMAILAddress = value; }
        }

        /// <summary>
        /// Gets/Sets SMTP GaldaRel Debug BCC Email Address
        /// </summary>
        [Description("Debugging Email Address, During Debugging, Test emails will be sent to this addresss"), Category("Email Notification"), Browsable(true)]
        public string SMTPDebugCCEmail
        {
            get { return m_SMTPDebugCCEmail; }
            set { m_SMTPDebugCCEmail = value; }
        }

        /// <summary>
        /// Gets/Sets Disable Email Notification
        /// </summary>
        [Description("Enable/Disable Email Notification"), Category("Email Notification"), Browsable(true)]
        public bool DisableEmail
        {
            get { return m_DisableEmail; }
            set { m_DisableEmail = value; }
        }

        /// <summary>
        /// Gets/Sets Root Web Address
        /// </summary>
        [Description("Root portal.example web address"), Category("Email Notification"), Browsable(true)]
        public string RootWebAddress
        {
            get { return m_RootWebAddress; }
            set { m_RootWebAddress = value; }
        }

        /// <summary>
        /// Gets/Sets online template images directory
        /// </summary>
        [Description("Online template sets image directory"), Browsable(true), Category("Template Image Directory")]
        public string TemplateImageDirectory
        {
            get { return m_TemplateImageDirectory; }
            set { m_TemplateImageDirectory = value; }
        }

        /// <summary>
        /// Gets/Sets IIS IP Address
        /// </summary>
        [Description("IP Address of the Web Server that is sending the message"), Browsable(true), Category("Message Processing")]
        public string IISIPAdress
        {
            get { return m_IISIpAddress; }
            set { m_IISIpAddress = value; }
        }

        /// <summary>
        /// Gets/Sets whether 4010 messages should be converted to 5010 on the server
        /// </summary>
        [Description("Indicates whether 4010 messages should be converted to 5010 messages on the server"),Browsable(true), Category("Message Processing")]
        public bool UpconvertX12MessagesTo5010
        {
            get { return m_UpconvertX12MessagesTo5010; }
            set { m_UpconvertX12MessagesTo5010 = value; }
        }

        /// <summary>
        /// Age of message in hours before it will be rejected
        /// </summary>
        [Description("Age of message in hours before it will be rejected"), Browsable(true), Category("Message Processing")]
        public int MessageAge
        {
            get { return m_MessageAge; }
            set { m_MessageAge = value; }
        }

        /// <summary>
        ///  Whether or not to convert Med History requests from 8.1 to 10.6, and responses down to 8.1 from 10.6.
        /// </summary>
        [Description("Whether or not to convert Med History requests from 8.1 to 10.6, and responses down to 8.1 from 10.6."),
        Browsable(true), Category("Message Processing")]
        public bool ConvertMedHxMessages
        {
            get { return m_ConvertMedHxMessages; }
            set { m_ConvertMedHxMessages = value; }
        }

        #endregion

        #region Predefined Settings String For Display To Help Differenciate Them From Other Directories
        public override string ToString()
        {
            // Server lines come first and the base text is appended last, the reverse of the
            // client order.
            System.Text.StringBuilder sbCDBSettings = new StringBuilder();
            sbCDBSettings.AppendFormat("SMTP Email Server : {0}\r\n", this.m_EmailServer);
            sbCDBSettings.AppendFormat("From Email Address : {0}\r\n", this.m_SMTPFromEMAILAddress);
            sbCDBSettings.AppendFormat("Debug BCC Email Address : {0}\r\n", this.m_SMTPDebugCCEmail);
            sbCDBSettings.AppendFormat("Disable Email Services : {0}\r\n", this.m_DisableEmail);
            sbCDBSettings.AppendFormat("Root portal.example web address : {0}\r\n", this.m_RootWebAddress);
            sbCDBSettings.AppendFormat("Template Image Directory: {0}\r\n", this.m_TemplateImageDirectory);
            sbCDBSettings.AppendFormat("IIS IP Address: {0}\r\n", this.m_IISIpAddress);
            sbCDBSettings.AppendFormat("Upconvert X12 Messages To 5010: {0}\r\n", this.m_UpconvertX12MessagesTo5010.ToString());
            sbCDBSettings.AppendFormat("Message Age: {0}\r\n", this.m_MessageAge.ToString());
            sbCDBSettings.AppendFormat("Convert Med History Messages: {0}\r\n", this.m_ConvertMedHxMessages.ToString());
            sbCDBSettings.Append(base.ToString());
            return sbCDBSettings.ToString();
        }
        #endregion


        #region Settings Maintance

        /// <summary>
        /// Save Settings To Repository
        /// </summary>
        public override bool Save(ref GalraNo.NextMD.Data.ClientDatabaseConnection cdb)
        {
            bool bContinue = true;
            try
            {
                // base.Save runs first and outside the block, and its result gates every write
                // below.
                bContinue = base.Save(ref cdb);
                using (GalraNo.GaldaRel.Data.TransactionalBlock tb = new GalraNo.GaldaRel.Data.TransactionalBlock(cdb))
                {
                    // Each write runs only while all earlier ones succeeded. A null string field
                    // makes its ToString call throw, which the catch turns into false.
                    // m_EmailArchiveDir has no key and is not saved.
                    if (bContinue) bContinue = SaveSetting(ref cdb, ServerConstants.RootWebAddress, m_RootWebAddress.ToString());
                    if (bContinue) bContinue = SaveSetting(ref cdb, ServerConstants.SMTPServer, m_EmailServer.ToString());
                    if (bContinue) bContinue = SaveSetting(ref cdb, ServerConstants.STMPFromEmailAddress, m_SMTPFromEMAILAddress.ToString());
                    if (bContinue) bContinue = SaveSetting(ref cdb, ServerConstants.SMTPDebugBCCEmail, m_SMTPDebugCCEmail.ToString());
                    if (bContinue) bContinue = SaveSetting(ref cdb, ServerConstants.DisableEmail, m_DisableEmail.ToString());
                    if (bContinue) bContinue = SaveSetting(ref cdb, ServerConstants.TemplateImageDir, this.m_TemplateImageDirectory.ToString());
                    if (bContinue) bContinue = SaveSetting(ref cdb, ServerConstants.IISIpAddress, m_IISIpAddress.ToString());
                    if (bContinue) bContinue = SaveSetting(ref cdb, ServerConstants.UpconvertX12Messages, this.m_UpconvertX12MessagesTo5010.ToString());
                    if (bContinue) bContinue = SaveSetting(ref cdb, ServerConstants.MessageAge, this.m_MessageAge.ToString());
                    if (bContinue) bContinue = SaveSetting(ref cdb, ServerConstants.ConvertMedHxMessages, this.m_ConvertMedHxMessages.ToString());

                    // Commits only when every step succeeded; otherwise calls Abort.
                    if (bContinue) tb.Complete(); else tb.Abort();
                }

            }
            catch (Exception ex)
            {
                // The exception is logged without a dialog. The method then returns false.
                ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(ex);
                bContinue = false;
            }
            return bContinue;
        }


        /// <summary>
        /// Resets only six fields. Template directory, archive directory, X12 upconversion, message
        /// age and medical history conversion keep their current values.
        /// </summary>
        public override void ResetDefaults()
        {
            base.ResetDefaults();
            // Empty here, whereas SetDefaultValues uses the loopback address.
            this.m_EmailServer = string.Empty;
            this.m_SMTPFromEMAILAddress = string.Empty;
            this.m_SMTPDebugCCEmail = string.Empty;
            this.m_DisableEmail = false;
            this.m_RootWebAddress = "www.portal.example";
            this.m_IISIpAddress = string.Empty;
        }

        #endregion


    }
    #endregion
}
