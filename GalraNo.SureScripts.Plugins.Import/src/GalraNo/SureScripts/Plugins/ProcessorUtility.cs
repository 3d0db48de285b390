/*
 * Shared static helpers for the SureScripts processors. They check database versions against
 * minimum feature versions, build transaction-type labels, and create SOAP clients for the
 * SureScripts and PharmacyDirect services with timeout, TLS, certificate and proxy settings. They
 * also encrypt and decrypt values with one fixed key, create error tasks and verification
 * messages, write history records, and look up the eRx user. OpenDBConnection hands the caller a
 * connected ClientDatabaseConnection or throws, and most other helpers take that connection as an
 * argument.
 */
using System;
using System.Collections.Generic;
using System.Net;
using System.Net.Security;
using System.Security.Cryptography.X509Certificates;

using GalraNo.Data;

using GalraNo.NextMD.Data;

using GalraNo.Erx;
using GalraNo.Erx.Data;
using GalraNo.Erx.Enrollment;

using SureScriptsERX.CCRAgent;
using SureScriptsERX.SureScripts;
using GalraNo.NextMD.Contracts.EMRDataModel;
using GalraNo.NextMD.Contracts;

using GalraNo.Core;

using GalraNo.Core.Cryptography;

namespace GalraNo.SureScripts.Plugins
{
    internal static class ProcessorUtility
    {
        /// <summary>
        /// Milliseconds; used whenever a caller passes a timeout of zero.
        /// </summary>
        public const int DEFAULT_TIMEOUT = 60000;
        /// <summary>
        /// The same constant is both the cipher's constructor key and the key passed to each call,
        /// so only values encrypted by EncryptBlowFishValue round-trip through
        /// DecryptBlowFishValue.
        /// </summary>
        public const String DEFAULT_SURESCRIPTSKEY = "BLOWFISH_KEY_PLACEHOLDER";

        /// <summary>
        /// Returns true when CurrentVersion is at least MinimumVersion. Any exception, such as a
        /// null or malformed version string, is swallowed and yields false.
        /// </summary>
        public static Boolean ValidateVersion(ProcessorLog VersionLog, String CurrentVersion, String MinimumVersion, String Comment)
        {
            Boolean bValid = false;

            try
            {
                VersionLog.LogTrace($"Version checking for {Comment}: Min Version: {MinimumVersion} - Current Version: {CurrentVersion}");

                Version OldVersion = new Version(CurrentVersion);
                Version NewVersion = new Version(MinimumVersion);

                bValid = OldVersion.CompareTo(NewVersion) >= 0;

                VersionLog.LogTrace($"Version checking result: {bValid}");
            }
            catch
            {
            }

            return bValid;
        }

        /// <summary>
        /// Minimum database versions passed to ValidateVersion as MinimumVersion; VERSION_HISTORY
        /// gates UpdateHistoryTable below.
        /// </summary>
        public const String VERSION_HISTORY = "5.5.24.1";
        public const String VERSION_ESCALATION = "5.5.27.1";
        public const String VERSION_DORREZO = "5.5.28.1";
        public const String VERSION_ADVANCED_CERT = "5.6.2.30";
        public const String VERSION_ELIGIBILITY_ERROR = "5.6.5.8";
        public const String VERSION_VERIFY_STATUS = "5.6.5.45";
        public const String VERSION_SUBTITUTIONS = "5.6.4.1";
        public const String VERSION_DISPENSE_REFILLS = "5.7.1.15";
        public const String VERSION_PHARMACY_XREF = "5.8.0.51";

        const String TRANSACTION_TYPE_GUID = "A008110D5C454753A2860C88DAD7526A";
        /// <summary>
        /// Returns TRANSACTION_TYPE_GUID followed directly by a label, e.g. NewRx gives
        /// "A008110D5C454753A2860C88DAD7526ARetail New Prescription". Any type not listed falls to
        /// "Unknown".
        /// </summary>
        public static String GetMessageType(enumMessageType eRequestType)
        {
            String sTransactionType = String.Empty;
               
            switch(eRequestType)
            {
                    case(enumMessageType.NewRx):
                    sTransactionType = "Retail New Prescription";
                    break;

                    case(enumMessageType.RxFill):
                    sTransactionType = "Retail Refill Response";
                    break;

                    case(enumMessageType.RxFillRequest):
                    sTransactionType = "Retail Refill Request";
                    break;
                
                    case(enumMessageType.RxChangeRequest):
                    sTransactionType = "Retail Prescription Change Message";
                    break;

                    case(enumMessageType.FreeStandingErrorResponse):
                    sTransactionType = "Retail Free Standing Error";
                    break;

                    case(enumMessageType.RxStatus):
                    sTransactionType = "Retail Status Message";
                    break;

                    case(enumMessageType.RxVerification):
                    sTransactionType = "Retail Verify Message";
                    break;

                    case(enumMessageType.RxHistoryRequest):
                    sTransactionType = "Retail Rx History Request";
                    break;

                    case(enumMessageType.RxEligibilityRequest):
                    sTransactionType = "Retail Eligibility Request";
                    break;

                    case(enumMessageType.videntityRegistration):
                    case(enumMessageType.videntityCountries):
                    case(enumMessageType.videntityRevocation):
                    case(enumMessageType.videntityStates):
                    sTransactionType = "Retail Provider Request";
                    break;

                    // These response types leave the label empty, so the result is the GUID prefix
                    // alone.
                    case(enumMessageType.RxHistoryResponse):
                    case(enumMessageType.RxEligibilityResponse):
                    case(enumMessageType.videntityRepsonse):
                    break;

                    default:
                    sTransactionType = "Unknown";
                    break;

            }

            return String.Format("{0}{1}",TRANSACTION_TYPE_GUID,sTransactionType);
        }

        /// <summary>
        /// A timeout of 0 becomes DEFAULT_TIMEOUT; any other value, negative included, is kept. An
        /// empty proxy address leaves the client's default proxy in place.
        /// </summary>
        public static SureScriptsERX.SureScripts.SureScriptsWebServicev4 InitializeWS(string URL, string ProxyAddress, int Timeout)
        {
            SureScriptsERX.SureScripts.SureScriptsWebServicev4 svc = new SureScriptsERX.SureScripts.SureScriptsWebServicev4();

            if (Timeout == 0)
                Timeout = DEFAULT_TIMEOUT; // Assign default timeout for all incoming Zero time outs.
            
            svc.Timeout = Timeout;

            // Both settings are process-wide on ServicePointManager, so they apply to every HTTP
            // connection in the process, not just this client, and each call subscribes the
            // validation callback again.
            ServicePointManager.ServerCertificateValidationCallback += new RemoteCertificateValidationCallback(CertificateValidation);
            ServicePointManager.SecurityProtocol = SecurityProtocolType.Tls12 | SecurityProtocolType.Tls11 | SecurityProtocolType.Tls;

            // Initialize the SureScripts webservice info.
            svc.Url = URL;

            if (ProxyAddress != String.Empty)
            {
                // The true argument makes the proxy bypass local addresses; requests authenticate
                // to it with the process's default credentials.
                System.Net.WebProxy proxy = new System.Net.WebProxy(ProxyAddress, true);
                proxy.Credentials = System.Net.CredentialCache.DefaultCredentials;

                svc.Proxy = proxy;
            }

            return svc;
        }

        /// <summary>
        /// Same setup as InitializeWS, applied to the PharmacyDirect handler client.
        /// </summary>
        internal static SureScriptsERX.PharmacyDirect.erxhandler InitializePharmacyDirectWS(string URL, string ProxyAddress, int Timeout)
        {
            SureScriptsERX.PharmacyDirect.erxhandler svc = new SureScriptsERX.PharmacyDirect.erxhandler();

            if (Timeout == 0)
                Timeout = DEFAULT_TIMEOUT; // Assign default timeout for all incoming Zero time outs.

            svc.Timeout = Timeout;

            ServicePointManager.ServerCertificateValidationCallback += new RemoteCertificateValidationCallback(CertificateValidation);
            ServicePointManager.SecurityProtocol = SecurityProtocolType.Tls12 | SecurityProtocolType.Tls11 | SecurityProtocolType.Tls;

            // Initialize the SureScripts webservice info.
            svc.Url = URL;

            if (ProxyAddress != String.Empty)
            {
                System.Net.WebProxy proxy = new System.Net.WebProxy(ProxyAddress, true);
                proxy.Credentials = System.Net.CredentialCache.DefaultCredentials;

                svc.Proxy = proxy;
            }

            return svc;
        }

        /// <summary>
        /// Accepts a server certificate only when the SSL policy reported no errors of any kind.
        /// </summary>
        public static bool CertificateValidation(object sender, X509Certificate cert, X509Chain chain, SslPolicyErrors Errors)
        {
            return Errors == SslPolicyErrors.None;
        }
        
        /// <summary>
        /// Returns whatever NGBlowFish.DecryptString returns for the value under the fixed key.
        /// </summary>
        public static string DecryptBlowFishValue(string Value)
        {
            string sReturnedOdbcPassword = string.Empty;

            NGBlowFish dpw = new NGBlowFish(DEFAULT_SURESCRIPTSKEY);
            sReturnedOdbcPassword = dpw.DecryptString(Value, DEFAULT_SURESCRIPTSKEY);
                        
            return sReturnedOdbcPassword;
        }

        public static string EncryptBlowFishValue(string Value)
        {
            string sReturnedOdbcPassword = string.Empty;
            NGBlowFish dpw = new NGBlowFish(DEFAULT_SURESCRIPTSKEY);
            sReturnedOdbcPassword = dpw.EncryptString(Value, DEFAULT_SURESCRIPTSKEY);

            return sReturnedOdbcPassword;
        }

        /// <summary>
        /// Returns an empty string when no default proxy address is configured, which InitializeWS
        /// treats as no proxy.
        /// </summary>
        public static string GetDefaultProxyAddress()
        {
            String ProxyAddress = String.Empty;

            WebProxy proxy = WebProxy.GetDefaultProxy();

            if (proxy.Address != default(Uri))
            {
                if (proxy.Address.ToString().EndsWith("/"))
                    ProxyAddress = $"{proxy.Address.Scheme}://{proxy.Address.Host}:{proxy.Address.Port}";
                else
                    ProxyAddress = $"{proxy.Address.ToString()}:{proxy.Address.Port}";
            }

            return ProxyAddress;
        }

        /// <summary>
        /// Does nothing when no connection is given; otherwise the ng_rxh_create_task procedure
        /// receives the message ID, request text and error text.
        /// </summary>
        public static void CreateErrorTask(ClientDatabaseConnection cdb, string MessageID, string RequestText, string ErrorDescription)
        {
            if (cdb != default(ClientDatabaseConnection))
            {
                cdb.ExecuteStoredProcedure("ng_rxh_create_task", new SmartParam[]{new SmartParam("pi_message_id", MessageID), 
                                                                                   new SmartParam("pi_request_text", RequestText), 
                                                                                   new SmartParam("pi_error_desc", ErrorDescription)});
            }
        }
        /// <summary>
        /// Builds a code "010" RxVerification reply that relates to MessageID and carries a fresh
        /// message ID and the database version. It logs the reply to the history table and queues
        /// it through WriteMessageToDB, whose result is returned; false means nothing was written.
        /// </summary>
        public static bool CreateVerifyMessage(ClientDatabaseConnection cdb, string To, string From, string MessageID, 
                                                 string ProviderID, string PharmacyID, string UserID, enumMessageSchema Schema)
        {
            bool bVerifySuccess = false;
            string Message = String.Empty;

            CommunicationMessage Verify = new CommunicationMessage();
            Verify.Code = "010";
            Verify.MessageType = enumMessageType.RxVerification; //Correct way to acknowledge
            Verify.Header.RelatesToMessageID = MessageID;
            Verify.Header.MessageID = Utility.ToSSGuid(System.Guid.NewGuid());
            Verify.Header.AppVersion.ApplicationVersion = cdb.Version.VersionNumber;
            Verify.Header.To = To;
            Verify.Header.From = From;

            // Only these two schemas get explicit mail types on the header; other schemas leave
            // them unset.
            if (Schema == enumMessageSchema.Script2013_01 || Schema == enumMessageSchema.Script2014_01)
            {
                Verify.Header.FromMailType = enumERxMailType.PharmacyRobot;
                Verify.Header.ToMailType = enumERxMailType.ClearingHouse;
            }

            if (cdb != default(ClientDatabaseConnection))
            {
                CommunicationMessageWriter Writer = new CommunicationMessageWriter(Schema);

                Message = Writer.WriteXML(Verify);

                // need to log
                Utility.AddToHistoryTable(enumEnrollmentType.Enrollment, Message,
                                         Utility.ToGuid(Verify.Header.MessageID),
                                         UserID,
                                         PharmacyID,
                                         ProviderID, 
                                         String.Empty,
                                         String.Empty,
                                         String.Empty,
                                         String.Empty, -1, false, cdb);


                bVerifySuccess = Utility.WriteMessageToDB(Message, enumMessageType.RxVerification,
                                                          Utility.ToGuid(Verify.Header.MessageID),
                                                          "P", UserID, cdb);
            }

            return bVerifySuccess;
        }
        
        /// <summary>
        /// Drops every non-digit character, e.g. "(555) 123-4567" gives "5551234567". After a
        /// Remove the index steps back, because the next character has shifted into position i.
        /// </summary>
        public static string RemoveNonNumbers(string Value)
        {
            string number = Value;
            for (int i = 0; i < number.Length; i++)
            {
                if (!(Char.IsDigit(number, i)))
                {
                    number = number.Remove(i, 1);
                    i--;
                }
            }
            return number;
        }

        /// <summary>
        /// A message whose type cannot be identified is recorded as Unknown. Nothing is written
        /// when the database version is below VERSION_HISTORY.
        /// </summary>
        public static void UpdateHistoryTable(string Message, string MessageID, ClientDatabaseConnection cdb, string UserID, bool FreeStandingErrorInd, ProcessorLog HistoryLog)
        {
            enumMessageType type = enumMessageType.Unknown;

            try
            {
                type = new MessageIdentifier(Message).GetMessageType();
            }
            catch
            {
                type = enumMessageType.Unknown;
            }

            if (ValidateVersion(HistoryLog, cdb.Version.VersionNumber, VERSION_HISTORY, "adding to history table"))
            {
                Utility.UpdateHistoryTable(Message, type, MessageID, UserID, FreeStandingErrorInd, cdb);
            }
        }

        /// <summary>
        /// Returns -100 when there is no connected database or the procedure returns no output
        /// value; otherwise it returns po_user_id from ng_erx_get_user.
        /// </summary>
        public static int GetERXUserID(ClientDatabaseConnection cdb)
        {
            int ERXUserID = -100;

            if (cdb != null && cdb.IsConnected)
            {
                SmartParam SP_UserString = new SmartParam("po_user_id", typeof(int), System.Data.ParameterDirection.Output);
                cdb.ExecuteStoredProcedure("ng_erx_get_user", new SmartParam[] { SP_UserString });

                if (SP_UserString != null && SP_UserString.Value != null)
                    ERXUserID = ((NGValue)SP_UserString.Value).GetInt32();
            }
            return ERXUserID;
        }

        #region DB Connection Management

        /// <summary>
        /// The caller owns the returned connection and must dispose it. A connection that fails to
        /// connect is never returned; the method throws instead.
        /// </summary>
        public static ClientDatabaseConnection OpenDBConnection(OdbcDataSource DSN, String ApplicationName, Boolean EnableLogging)
        {
            ClientDatabaseConnection cdb = null;

            cdb = new ClientDatabaseConnection(DSN, false, new InstanceMgr(ApplicationName), EnableLogging);
            if (!cdb.IsConnected)
                throw new Exception("Unable to establish new database connection.");

            return cdb;
        }

        #endregion //DB Connection Management

        private static int[] miLogMessageCount = new int[5];

        /// <summary>
        /// Static and mutable, so one value is shared by every user of this class in the process.
        /// </summary>
        public static string LogArchiveDirectory = String.Empty;
    }
}
