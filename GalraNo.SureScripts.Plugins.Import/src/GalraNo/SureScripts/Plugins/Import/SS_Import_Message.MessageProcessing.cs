/*
 * Pulls pending e-prescribing messages from a retail web service and, when a pharmacy direct URL
 * is configured, from a second service, then stores, dispatches and acknowledges each one.
 * DownloadData hands each downloaded table to ProcessMessageQueue, which per row records the
 * message in history and in a local table, sends it through ParseMessage to the handler for its
 * type, queues a verify acknowledgement after success, and reports status S or E back to the
 * source server. The handlers share per-message state on the instance: strMessageID names the row
 * in progress and RefillData gathers provider, pharmacy, drug and patient ids across the lookup
 * helpers, so an instance must work on one message at a time. Lookup failures become outbound
 * error replies built with CreateHeader and CreateErrorMessage and queued with AddToHistoryTable
 * and WriteErrorMessage. The helpers generally catch exceptions, route them to CatchHandler and
 * return false.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Globalization;
using System.Text;
using System.Runtime.InteropServices;
using System.Net;
using SureScriptsERX.PharmacyDirect;

using GalraNo.Core;
using GalraNo.Data;
using GalraNo.Erx;
using GalraNo.Erx.Data;
using GalraNo.NextMD.Data;
using GalraNo.NextMD.Core;
using GalraNo.Core.Logging;
using SureScriptsERX.SureScripts;
using GalraNo.NextMD.Messages;

namespace GalraNo.SureScripts.Plugins.Import
{
    /// <summary>
    /// Imports downloaded e-prescribing messages and processes each of them.
    /// </summary>

    [Guid("1F02F723-E952-4a3c-870B-4D0CDEC77328")]
    [ProgId("SureScripts.MessageParser")]
    [ClassInterface(ClassInterfaceType.None)]
    public partial class SS_Import_Message : ISS_Import_Message, IDisposable
    {
        /// <summary>
        /// Exposes the XML of the last error reply serialized by CreateErrorMessage, which writes
        /// msXmlResponse as it fills its out value. The constructor starts it empty, and the setter
        /// lets callers overwrite or clear it between messages.
        /// </summary>
        public string XmlResponse
        {
            get { return msXmlResponse; }
            set { msXmlResponse = value; }
        }

        /// <summary>
        /// When set, sp_CreateFillItem calls ng_erx_add_rxfill_item with an extra pi_refills_left
        /// parameter taken from the prescribed quantity. Left false, the procedure is called
        /// without that parameter.
        /// </summary>
        public bool UseLeonRefillRemaining
        {
            get { return mbUseLeonRefillRemaining; }
            set { mbUseLeonRefillRemaining = value; }
        }

        #region Variables

        /// <summary>
        /// Site identifier sent with each web service call in this class: the downloads, both
        /// status updates and the real-time pharmacy lookup. It comes from the config, either in
        /// the constructor or in Connect.
        /// </summary>
        public string SiteID;
        /// <summary>
        /// Queue that receives FireTransCompleteEvent once per processed row and once per exception
        /// passed to CatchHandler. When it is null, as after the parameterless constructor, no
        /// events are raised.
        /// </summary>
        private SureScriptsERXImportQueue mParent;
        /// <summary>
        /// Scratch record for the message being processed. The lookup helpers write provider,
        /// enterprise, practice, pharmacy, NCPDP, NDC, person and to-do ids into it, and
        /// sp_CreateRefillItem and sp_InsertRefillRequest read them back. For that reason
        /// ProcessMessageQueue clears it at the start of each queue row.
        /// </summary>
        public NG_Refill_Data RefillData;
        private string msProxyAddress;
        /// <summary>
        /// Text name of the current row's message type. ProcessMessageQueue sets it, and it is sent
        /// with the completion and failure events.
        /// </summary>
        private string messageTypeName;
        /// <summary>
        /// ODBC source behind OpenDBConnection. Each helper opens and disposes its own connection
        /// from it rather than sharing one.
        /// </summary>
        private OdbcDataSource m_dsn;
        private string msXmlResponse;
        private bool mbUseLeonRefillRemaining;
        private string msWebServiceURL;
        /// <summary>
        /// Timeout handed to the web service initializers for every download, status update and
        /// pharmacy lookup.
        /// </summary>
        private int miWebServiceTimeout;
        /// <summary>
        /// ERX user id read from the database during setup. It is passed, as a string, to history
        /// updates, verify messages and AddToHistoryTable.
        /// </summary>
        private int miUserID;
        /// <summary>
        /// Database version read during setup. The ValidateVersion checks compare it with fixed
        /// version strings to choose procedures, parameter sets and the schema used when rewriting
        /// messages, so it must be set before any message is parsed.
        /// </summary>
        private string msDatabaseVersion;
        /// <summary>
        /// Pharmacy direct endpoint. When it is null or empty, DownloadData polls only the retail
        /// service. Only the config constructor sets it.
        /// </summary>
        private string msPharmacyDirectURL;
        /// <summary>
        /// Logger used by every method in this class; Dispose releases it.
        /// </summary>
        private ProcessorLog ImportLog;
        /// <summary>
        /// Passed to each OpenDBConnection call.
        /// </summary>
        private bool mbEnableLogFile;
        /// <summary>
        /// Id of the queue row being processed. ResaveRefillRequest and ResaveCommunicationMessage
        /// rewrite stored rows by it, and the resubmit call, sp_InsertRefillRequest and
        /// sp_CreateRefillItem all send it. ProcessRefillRequest creates a new GUID when it is
        /// empty, which gives a refill request passed to the public ParseMessage before any queue
        /// pass an id.
        /// </summary>
        public string strMessageID = String.Empty;

        #endregion

        #region Delegate & Event Handlers

        public delegate void DelegateMessageFromThread(enumThreads ThreadId, int Processed, int Error, string Msg, LogLevel evtLevel);
        public delegate void DelegateOtherMessageFromThread();

        #endregion
        #region Enums
        /// <summary>
        /// Names the server a message came from. Retail messages use the SPI in the To header as is
        /// and report status through UpdateStatusRetail. PharmacyDirect messages have their To
        /// header's EPI mapped to an SPI and their stored XML rewritten, and they report through
        /// UpdateStatusPharmacyDirect.
        /// </summary>
        public enum enumServer
        {
            Retail = 0,
            PharmacyDirect = 1
        }
        #endregion
        #region Constructors & Destructor

        /// <summary>
        /// With a config, copies the site, proxy, both endpoints, timeout and log flag, then opens
        /// one connection to cache the database version and ERX user id. With a null config these
        /// stay unset until Connect runs. RefillData and the XML response are initialized in both
        /// cases, so the lookup helpers can write to RefillData straight away.
        /// </summary>
        public SS_Import_Message(OdbcDataSource dsn, SureScriptsERXImportConfig Config, SureScriptsERXImportQueue parent, ProcessorLog Log)
        {
            // Assigned before the config block because OpenDBConnection reads m_dsn.
            m_dsn = dsn;

            if (Config != null)
            {
                SiteID = Config.SiteID;
                msProxyAddress = Config.ServerProxyServerAddress;
                msWebServiceURL = Config.ImportUrl;
                miWebServiceTimeout = Config.WebServiceTimeout;
                msPharmacyDirectURL = Config.PharmacyDirectUrl;
                mbEnableLogFile = Config.EnableLogFile;

                // The connection is needed only for these two reads and is disposed right after
                // them.
                using (ClientDatabaseConnection cdConnection = OpenDBConnection())
                {
                    msDatabaseVersion = cdConnection.Version.VersionNumber;
                    miUserID = ProcessorUtility.GetERXUserID(cdConnection);
                }
            }
            ImportLog = Log;

            mParent = parent;
            RefillData = new NG_Refill_Data();
            msXmlResponse = string.Empty;
        }

        /// <summary>
        /// Parameterless form needed for COM activation through the ProgId. It leaves the data
        /// source, config values and parent unset, so Connect must run before DownloadData or
        /// ParseMessage.
        /// </summary>
        public SS_Import_Message()
            : this(null, null, null, new ProcessorLog())
        {

        }
        #endregion
        #region Public Functions

        /// <summary>
        /// Builds a SQL Server ODBC source from the arguments, loads the config stored in that
        /// database, and caches the site, proxy, retail endpoint, timeout, database version and
        /// user id. It does not read the pharmacy direct URL or the log flag, so after the
        /// parameterless constructor DownloadData polls only the retail service. Returns true on
        /// success; any exception is rethrown rather than turned into false.
        /// </summary>
        public bool Connect(string DSN, string UID, string Password)
        {
            bool bRet = false;

            try
            {
                // The password is replaced with asterisks so it never reaches the trace log.
                ImportLog.LogTrace(string.Format(CultureInfo.CurrentCulture, "DSN:{0}\r\nUID:{1}\r\nPassword:{2}", DSN, UID, "********"));
                m_dsn = new OdbcDataSource(DSN, UID, Password, "SQL SERVER");
                ImportLog.LogTrace("DSN Created");
                // The config is read from the database just opened, which is why m_dsn is assigned
                // first.
                SureScriptsERXImportConfig config = new SureScriptsERXImportConfig(m_dsn);
                ImportLog.LogTrace("Configuration object Created");
                SiteID = config.SiteID;
                msProxyAddress = config.ServerProxyServerAddress;

                msWebServiceURL = config.ImportUrl;
                miWebServiceTimeout = config.WebServiceTimeout;

                using (ClientDatabaseConnection cdConnection = OpenDBConnection())
                {
                    msDatabaseVersion = cdConnection.Version.VersionNumber;
                    miUserID = ProcessorUtility.GetERXUserID(cdConnection);
                }
                bRet = true;
            }
            catch (System.Exception eEx)
            {
                bRet = false;
                throw eEx;
            }

            return bRet;
        }

        ///////////////////////////////////////////////////////////////////////////////
        //		Downloads the pending messages and processes them
        ///////////////////////////////////////////////////////////////////////////////
        public int DownloadData()
        {
            // Downloads and processes the retail queue, then the pharmacy direct queue when a
            // pharmacy direct URL is set. Each web service object is disposed as soon as its
            // download returns, before any row is processed. Returns 0 when the passes finish and
            // -1 when a download, or anything outside the per-row handling, throws. Failures of
            // single messages are handled inside ProcessMessageQueue and do not change the result.
            int iRows = 0;

            try
            {
                // Cleared so that an id left over from an earlier call is not used before
                // ProcessMessageQueue assigns one per row.
                strMessageID = String.Empty;

                DataTable pharmacyDirectMessageQueue;
                DataSet dsDataRetail = new DataSet();
                ImportLog.LogTrace("Executing DownloadData()...");

                using (SureScriptsWebServicev4 objWs = ProcessorUtility.InitializeWS(msWebServiceURL, msProxyAddress, miWebServiceTimeout))
                {
                    ImportLog.LogTrace("Downloading Retail transactions");
                    objWs.DownloadData(SiteID, ref dsDataRetail);
                }

                ImportLog.LogTrace("Processing Retail Import");
                // Tables[0] must exist in the retail DataSet. If the service returns no table, the
                // resulting exception goes to the generic catch and the method returns -1 without
                // trying the pharmacy direct server.
                ProcessMessageQueue(dsDataRetail.Tables[0], enumServer.Retail);

                if (!string.IsNullOrEmpty(msPharmacyDirectURL))
                {
                    using (erxhandler objWs = ProcessorUtility.InitializePharmacyDirectWS(msPharmacyDirectURL, msProxyAddress, miWebServiceTimeout))
                    {
                        ImportLog.LogTrace("Downloading Pharmacy Direct transactions");
                        pharmacyDirectMessageQueue = objWs.DownloadData(SiteID);
                    }

                    ImportLog.LogTrace("Processing Pharmacy Direct Import");
                    ProcessMessageQueue(pharmacyDirectMessageQueue, enumServer.PharmacyDirect);
                }
            }
            catch (WebException webEx1)
            {
                // Web errors go only to the log's own handler, so, unlike with CatchHandler, no
                // ThreadFailure event reaches the parent.
                ImportLog.WebExceptionCatchHandler(webEx1, "DownloadData");
                return -1;
            }
            catch (System.Exception eEx)
            {
                CatchHandler(eEx, "DownloadData");

                return -1;
            }

            return iRows;
        }

        ///////////////////////////////////////////////////////////////////////////////
        //		This function Inserts a record to the SS message table
        ///////////////////////////////////////////////////////////////////////////////
        public bool InsertMessage(string sMessageID, DataRow dRow)
        {
            // Copies one downloaded row into the local message table through ng_ss_insert_message.
            // The two servers name their columns differently, so each value is taken from one
            // column name when the table has it and from the other otherwise. A connection that is
            // null or not connected skips the insert but still returns true; only an exception
            // returns false, after CatchHandler has run.
            bool bReturn = false;
            string sRelatedMessageID = String.Empty;
            string sMessageType = String.Empty;
            string sMessageText = String.Empty;

            try
            {
                ImportLog.LogTrace(string.Format(CultureInfo.CurrentCulture, "Inserting message: {0}", sMessageID));

                // When the table has no related_message_id column, the row's own message_id is
                // sent as the related id.
                if (dRow.Table.Columns.Contains("related_message_id"))
                {
                    sRelatedMessageID = dRow["related_message_id"].ToString();
                }
                else
                {
                    sRelatedMessageID = dRow["message_id"].ToString();
                }
                if (dRow.Table.Columns.Contains("request_message"))
                {
                    sMessageText = dRow["request_message"].ToString();
                }
                else
                {
                    sMessageText = dRow["message_text"].ToString();
                }
                if (dRow.Table.Columns.Contains("request_type"))
                {
                    sMessageType = dRow["request_type"].ToString();
                }
                else
                {
                    sMessageType = dRow["message_type"].ToString();
                }

                using (ClientDatabaseConnection cdConnection = OpenDBConnection())
                {
                    if (cdConnection != null && cdConnection.IsConnected)
                    {
                        SmartParam MessageIDParam = new SmartParam("MessageID", sMessageID);
                        SmartParam MessageTypeParam = new SmartParam("MessageType", sMessageType);
                        SmartParam MessageParam = new SmartParam("Message", sMessageText);
                        SmartParam RelatedMessageIDParam = new SmartParam("RelatedMessageID", sRelatedMessageID);

                        cdConnection.ExecuteStoredProcedure("ng_ss_insert_message",
                            new SmartParam[] { MessageIDParam, MessageTypeParam, MessageParam, RelatedMessageIDParam });
                    }
                }

                bReturn = true;
            }
            catch (System.Exception eEx)
            {
                CatchHandler(eEx, "InsertMessage()");
                bReturn = false;
            }

			ImportLog.LogTrace(string.Format(CultureInfo.CurrentCulture, "InsertMessage: {0}", bReturn));

            return bReturn;
        }

        /// <summary>
        /// Reports one status for a message to the retail service; ProcessMessageQueue passes S or
        /// E. An empty id or status skips the call. Web and other exceptions are logged and not
        /// thrown, and the service's answer is written to the trace log.
        /// </summary>
        private bool UpdateStatusRetail(string MessageID, string Status)
        {
            bool ret = false;

            ImportLog.LogTrace(string.Format(CultureInfo.CurrentCulture, "Updating status on the retail server for message: {0} - {1}", MessageID, Status));

            try
            {
                if (MessageID != string.Empty && Status != string.Empty)
                {
                    using (SureScriptsWebServicev4 objWs = ProcessorUtility.InitializeWS(msWebServiceURL, msProxyAddress, miWebServiceTimeout))
                    {
                        ret = objWs.UpdateStatus(SiteID, MessageID, Status);
                    }
                }
            }
            catch (WebException webEx1)
            {
                ImportLog.WebExceptionCatchHandler(webEx1, "UpdateStatusRetail");
            }
            catch (System.Exception eEx)
            {
                CatchHandler(eEx, "UpdateStatusRetail()");
            }

            ImportLog.LogTrace(string.Format(CultureInfo.CurrentCulture, "UpdateStatusRetail: {0}", ret));

            return false;
        }

        /// <summary>
        /// Sends one status to the pharmacy direct service, whose UpdateStatus takes a table: the
        /// id and status become a single message_statuses row with an empty error_description. An
        /// empty id or status leaves the table empty and makes no call. Exceptions are logged, not
        /// thrown, and the service's answer goes to the trace log.
        /// </summary>
        private bool UpdateStatusPharmacyDirect(string unique_message_id, string process_ind)
        {
            bool ret = false;
            DataTable messages = new DataTable("message_statuses");
            messages.Columns.Add("unique_message_id", typeof(string));
            messages.Columns.Add("process_ind", typeof(string));
            messages.Columns.Add("error_description", typeof(string));

            ImportLog.LogTrace(string.Format(CultureInfo.CurrentCulture, "Updating status on the pharmacy direct server for message: {0} - {1}", unique_message_id, process_ind));

            try
            {
                if (unique_message_id != string.Empty && process_ind != string.Empty)
                {
                    messages.Rows.Add(new object[] { unique_message_id, process_ind, string.Empty });
                    using (erxhandler objWs = ProcessorUtility.InitializePharmacyDirectWS(msPharmacyDirectURL, msProxyAddress, miWebServiceTimeout))
                    {
                        ret = objWs.UpdateStatus(SiteID, messages);
                    }
                }

            }
            catch (WebException webEx1)
            {
                ImportLog.WebExceptionCatchHandler(webEx1, "UpdateStatusPharmacyDirect");
            }
            catch (System.Exception eEx)
            {
                CatchHandler(eEx, "UpdateStatusPharmacyDirect()");
            }

			ImportLog.LogTrace(string.Format(CultureInfo.CurrentCulture, "UpdateStatusPharmacyDirect: {0}", ret));

            return false;
        }

        private bool CreateRefillRequest(string MessageID)
        {
            bool lbOk = true;

            return lbOk;
        }




        ///////////////////////////////////////////////////////////////////////////////
        //		This function is for passing the file upon on 
        //		requested message
        ///////////////////////////////////////////////////////////////////////////////
        public bool ParseMessage(string message)
        {
            // Public entry point for one message text. It treats the text as coming from the
            // retail server, so no EPI to SPI mapping or rewrite of stored rows happens. It uses
            // strMessageID as any earlier processing left it.
            return ParseMessage(message, enumServer.Retail);
        }

        ///////////////////////////////////////////////////////////////////////////////
        //		This function is for passing the file upon on 
        //		requested message
        ///////////////////////////////////////////////////////////////////////////////
        private bool ParseMessage(string message, enumServer ServerType)
        {
            // Identifies the message type and sends the text to its handler, returning the
            // handler's result. RefillRequest, RxError, Verified and RxFillRequest have handlers.
            // The types in the first case group and unrecognized types leave the result false,
            // which ProcessMessageQueue reports as status E. An empty string returns false without
            // parsing, and an exception while identifying is logged through CatchHandler and also
            // gives false.
            bool lb = false;

            try
            {
                if (message != string.Empty)
                {
                    MessageIdentifier _oMessageIdentifier = new MessageIdentifier(message);
                    switch (_oMessageIdentifier.GetMessageType())
                    {
                        case enumMessageType.RefillResponse:
                        case enumMessageType.RxChange:
                        case enumMessageType.RxChangeResponse:
                        case enumMessageType.CancelRx:
                        case enumMessageType.CancelRxResponse:
                        case enumMessageType.RxHistory:
                        case enumMessageType.RxFill:
                        case enumMessageType.Status:
                            break;
                        case enumMessageType.RefillRequest:
                            lb = ProcessRefillRequest(message, ServerType);
                            break;
                        case enumMessageType.RxError:
                            lb = ProcessErrorMessage(message, ServerType);
                            break;
                        case enumMessageType.Verified:
                            lb = ProcessVerifyMessage(message, ServerType);
                            break;
                        case enumMessageType.RxFillRequest:
                            // The fill handler takes no server type, so fill requests are handled
                            // the same way whichever server they came from.
                            lb = ProcessFillReqeuest(message);
                            break;
                        default:
                            lb = false;
                            break;
                    }
                }
            }
            catch (System.Exception eEx)
            {
                lb = false;
                CatchHandler(eEx, "ParseMessage");
            }

            ImportLog.LogTrace(string.Format(CultureInfo.CurrentCulture, "ParseMessage: {0}", lb));

            return lb;
        }

        private bool ProcessVerifyMessage(string message, enumServer ServerType)
        {
            bool bRet = false;
            string sProviderID = string.Empty;

            try
            {
                if (ProcessorUtility.ValidateVersion(ImportLog, msDatabaseVersion, "5.6.5.45", "adding verified status."))
                {
                    CommunicationMessageReader reader = new CommunicationMessageReader(Utility.GetSchemaFileName(message));
                    CommunicationMessage msg = null;

                    msg = reader.GetCommunicationMessage(message);

                    if (ServerType == enumServer.Retail)
                    {
                        sProviderID = Utility.GetIDFromEMail(msg.Header.To);
                        ImportLog.LogTrace(string.Format(CultureInfo.CurrentCulture, "SPI: {0}", sProviderID));
                    }
                    else
                    {
                        // GetSPIFromEPI returns an empty string when the EPI matches no provider
                        // or several. That empty value is then written into the header and saved.
                        sProviderID = GetSPIFromEPI(Utility.GetIDFromEMail(msg.Header.To));
                        msg.Header.To = sProviderID;
                        ResaveCommunicationMessage(msg);
                    }

                    using (ClientDatabaseConnection cdConnection = OpenDBConnection())
                    {
                        ImportLog.LogInfo(string.Format(CultureInfo.CurrentCulture, "Processing verify {0} for message {1}", msg.Header.MessageID, msg.Header.RelatesToMessageID));
                        // The original text, not the rewritten XML, goes into the history update,
                        // keyed by the relates-to id after Utility.ToGuid. The flag passed here is
                        // false, where ProcessErrorMessage passes true.
                        ProcessorUtility.UpdateHistoryTable(message, Utility.ToGuid(msg.Header.RelatesToMessageID), cdConnection, miUserID.ToString(), false, ImportLog);
                    }
                }
                
                bRet = true;
            }
            catch (System.Exception eEx)
            {
                bRet = false;
                CatchHandler(eEx, "ProcessVerifyMessage");
            }

            return bRet;
        }

        /// <summary>
        /// Parses an RxFill request with the schema detected from its text and returns whatever
        /// sp_CreateFillItem returns. Schema detection runs before the try, so a failure there is
        /// caught by ParseMessage instead.
        /// </summary>
        private bool ProcessFillReqeuest(string message)
        {
            bool bRet = false;
            string sMedicationUniqueID = string.Empty;

            enumMessageSchema xmlMsg = Utility.GetSchemaFileName(message);

            try
            {
                ImportLog.LogTrace("Processing fill Request...");

                RxFillRequestReader reqreader = new RxFillRequestReader(xmlMsg);
                RxFillRequest msgreq = null;

                msgreq = reqreader.GetRxFillRequest(message);

                bRet = sp_CreateFillItem(msgreq, xmlMsg);

            }
            catch (System.Exception eEx)
            {
                bRet = false;
                CatchHandler(eEx, "ProcessFillReqeuest()");
            }

            return bRet;
        }

        /// <summary>
        /// Handles an incoming RxError. After the optional EPI to SPI rewrite, it re-identifies the
        /// text and stops unless it is an RxError with a relates-to id. It then records the error
        /// on the related message's history and loads the original. Codes 600 and 602 with a send
        /// count below 4 resubmit the original and return true. Otherwise a failed NewRx or
        /// RefillResponse becomes a user to-do, and the to-do result is returned. An original that
        /// is not on file gets a 900/007 reply, and false is returned.
        /// </summary>
        private bool ProcessErrorMessage(string message, enumServer ServerType)
        {
            bool bRet = false;
            enumMessageType messageType = enumMessageType.unrecognized;       //Get message type from the description message
            enumMessageType messageRelateTotype = enumMessageType.unrecognized;       //Get message type of the original message
            CommunicationMessage cmResp = null;
            string sToPersonID = string.Empty;
            string sProviderID = string.Empty;
            enumMessageSchema Schema = enumMessageSchema.newrx011;

            string sErrCode = string.Empty;

            string sErrMsgID = String.Empty;

            try
            {
                ImportLog.LogTrace("Processing error message.");
                string sMessageID, sErrDesc, sErrDescCode, sRelatedTo;
                int iSendCount = 0;

                CommunicationMessage msg = new CommunicationMessageReader(Utility.GetSchemaFileName(message)).GetCommunicationMessage(message);

                if (ServerType == enumServer.Retail)
                {
                    sProviderID = Utility.GetIDFromEMail(msg.Header.To);
                    ImportLog.LogTrace(string.Format(CultureInfo.CurrentCulture, "SPI: {0}", sProviderID));
                }
                else
                {
                    sProviderID = GetSPIFromEPI(Utility.GetIDFromEMail(msg.Header.To));
                    msg.Header.To = sProviderID;
                    // The rewritten XML replaces the message text, so the type, schema and fields
                    // read below come from the SPI-addressed version.
                    message = ResaveCommunicationMessage(msg);
                }

                MessageIdentifier _oMessageIdentifier = new MessageIdentifier(message);
                messageType = _oMessageIdentifier.GetMessageType();
                Schema = Utility.GetSchemaFileName(message);

                // ParseMessage already routes only RxError here, but the check runs again on the
                // possibly rewritten text.
                if (messageType != enumMessageType.RxError)
                {
                    ImportLog.LogWarning(String.Format(CultureInfo.CurrentCulture, "Invalid message type passed to ProcessErrorMessage(): {0}", messageType.ToString()));
                    return bRet;
                }

                //Let's make sure we got something for this guid before
                //we start to do anything about it.
                CommunicationMessageReader reader = new CommunicationMessageReader(Schema);
                // The error is parsed again with the schema taken from the current text. cmResp
                // supplies the ids, code and descriptions used from here on.
                cmResp = null;
                cmResp = reader.GetCommunicationMessage(message);

                sRelatedTo = cmResp.Header.RelatesToMessageID;
                sErrMsgID = cmResp.Header.MessageID;

                // An empty relates-to id leaves nothing to match, so the method stops and returns
                // false.
                if (sRelatedTo.Length < 1)
                {
                    ImportLog.LogTrace("No RelatesToMessageID passed to ProcessErrorMessage()");
                    return bRet;
                }

                using (ClientDatabaseConnection cdConnection = OpenDBConnection())
                {
                    ProcessorUtility.UpdateHistoryTable(message, Utility.ToGuid(sRelatedTo), cdConnection, miUserID.ToString(), true, ImportLog);
                }

                CommunicationMessage cmHeader = cmResp;
                string sFromPharmacyID = cmHeader.Header.From;

                sErrCode = cmResp.Code;
                sErrDesc = cmResp.Description;
                sErrDescCode = cmResp.DescriptionCode;

                // sMessageID receives the stored XML of the original message, not an id, together
                // with how many times it has been sent. Both come from ng_ss_get_msg_by_id.
                if (GetMessageById(Utility.ToGuid(sRelatedTo), out sMessageID, out iSendCount))
                {
                    //get the original messagetype
                    MessageIdentifier _oMessageIdentifier2 = new MessageIdentifier(sMessageID);
                    messageRelateTotype = _oMessageIdentifier2.GetMessageType();

                    ImportLog.LogTrace(String.Format(CultureInfo.CurrentCulture, "Original message type: {0}", messageRelateTotype.ToString()));

                    // Worked example: a 602 error whose original has a send count of 3 is
                    // resubmitted, and the method returns true. With a count of 4 the resubmit is
                    // skipped, and handling falls through to the to-do branches below. Other codes
                    // never resubmit.
                    if (sErrCode.CompareTo("600") == 0 || sErrCode.CompareTo("602") == 0)
                    {
                        if (iSendCount < 4)
                        {
                            ImportLog.LogTrace("Resubmitting original message.");

                            using (ClientDatabaseConnection cdConnection = OpenDBConnection())
                            {
                                if (cdConnection != null && cdConnection.IsConnected)
                                {
                                    // Message_id is strMessageID, the id of the error row being
                                    // processed. The error text, status ERR, description, code and
                                    // description code are sent along with it.
                                    SmartParam MsgIDParam = new SmartParam("Message_id", strMessageID);
                                    SmartParam RespTextParam = new SmartParam("Response_text", message);
                                    SmartParam RespStatusParam = new SmartParam("Response_status", "ERR");
                                    SmartParam DescParam = new SmartParam("Description", sErrDesc);
                                    SmartParam ErrCodeParam = new SmartParam("code", sErrCode);
                                    SmartParam DataParam = new SmartParam("data", sErrDescCode);

                                    cdConnection.ExecuteStoredProcedure("ng_ss_resubmit_message",
                                        new SmartParam[]{ 
														MsgIDParam,
														RespTextParam, 
														RespStatusParam, 
														DescParam,
														ErrCodeParam,
														DataParam
													});
                                }
                            }
                            bRet = true;
                            return bRet;
                        }
                    }

                    // Only NewRx and RefillResponse originals produce a to-do; original messages
                    // of other types end here with false.
                    if (messageRelateTotype == enumMessageType.NewRx)
                    {
                        NewRxRequest nrRequest = null;
                        NewRxReader reader2 = new NewRxReader(Schema);
                        // The original NewRx is read with the schema detected from the error
                        // message, not from the original.
                        nrRequest = reader2.GetNewRxRequest(sMessageID);

                        string sMsgRequIDguid = Utility.ToGuid(sRelatedTo);
                        string sOrdIDGuid = string.Empty;

                        // The order id stays empty when the original carries no prescriber order
                        // number.
                        if (!string.IsNullOrEmpty(nrRequest.Header.PrescriberOrderNumber))
                        {
                            sOrdIDGuid = Utility.ToGuid(nrRequest.Header.PrescriberOrderNumber);
                        }

                        DataRow dr = null;

                        if (GetNewRxRequest(sMsgRequIDguid, out dr))
                        {
                            if (dr == null)
                            {
                                return bRet;
                            }

                            string sError = string.Empty;
                            string sError2 = "ERX FAILED";
                            // Worked example: brand "X", dose "10 mg", form "tablet" and error
                            // description "E" give the to-do text "X 10 mg tablet - E".
                            string sTodoDesc = string.Format(CultureInfo.CurrentCulture, "{0} {1} {2} - {3}", dr["brand_name"].ToString(), dr["dose"].ToString(), dr["dose_form_desc"].ToString(), sErrDesc);
                            sToPersonID = dr["person_id"].ToString();

                            // Links the error's own history row, found by its MessageID, to the
                            // patient from the order and to the order id.
                            UpdateHistoryTable(Utility.ToGuid(sErrMsgID), sToPersonID, sOrdIDGuid);
                            bRet = CreateUserTodoItem(dr["enterprise_id"].ToString(), dr["practice_id"].ToString(), dr["user_id"].ToString(), sToPersonID, sTodoDesc, ref sError, sError2, dr["enc_id"].ToString());

                            return bRet;
                        }
                    }
                    else if (messageRelateTotype == enumMessageType.RefillResponse)
                    {
                        string sMsgRequIDguid = Utility.ToGuid(sRelatedTo);
                        string sTodoSubject = string.Format(CultureInfo.CurrentCulture, "Refill Resp. FAILED");
                        string sTodoDesc = string.Empty;
                        string sPatID = string.Empty;
                        string sTaskType = string.Empty;
                        string sUnmatched = string.Empty;
                        // The description code and description are joined with one space; for
                        // example, "007" and "E" give "007 E".
                        string sErrTxt = sErrDescCode + " " + sErrDesc;

                        DataRow dr = null;

                        RxRefillResponse respMsgReader = null;
                        RxRefillResponseReader respReader = new RxRefillResponseReader(Schema);
                        respMsgReader = respReader.GetRxRefillResponse(sMessageID);

                        string sOrdIDGuid = string.Empty;
                        if (!string.IsNullOrEmpty(respMsgReader.Header.PrescriberOrderNumber))
                        {
                            sOrdIDGuid = Utility.ToGuid(respMsgReader.Header.PrescriberOrderNumber);
                        }
                        // A task whose pat_item_type is U, in either case, is labelled
                        // "(Unmatched)". When such a task has no patient account, its request name
                        // is shown instead.
                        if (GetWorkFlowTask(sMsgRequIDguid, out dr))
                        {
                            sTaskType = dr["pat_item_type"].ToString();
                            if (sTaskType.ToUpper().CompareTo("U") == 0)
                            {
                                sUnmatched = "(Unmatched)";
                                if (dr["pat_acct_id"].ToString() == string.Empty)
                                {
                                    sPatID = dr["rx_request_name"].ToString();
                                }
                            }
                        }
                        if (respMsgReader.ApprovalStatus.Response == enumSureScriptsRefillStatus.Denied)
                        {
                            // Worked example: an unmatched denial with request name "A, B" and
                            // error text "007 E" reads "Denial of Refill  - (Unmatched)A, B
                            // Failed. 007 E". The {0} slot is filled with an empty string, which
                            // leaves the double space.
                            sTodoDesc = string.Format(CultureInfo.CurrentCulture, "Denial of Refill {0} - {1}{2} Failed. {3}", "", sUnmatched, sPatID, sErrTxt);
                        }
                        else
                        {
                            sTodoDesc = string.Format(CultureInfo.CurrentCulture, "Approval of Refill {0} - {1}{2} Failed. {3}", "", sUnmatched, sPatID, sErrTxt);
                        }
                        //OK, let's get the WF task so we can pop up a new todo...
                        if (GetWorkFlowTask(sMsgRequIDguid, out dr))
                        {
                            // The second GetWorkFlowTask call reads the same task again so the
                            // to-do can be addressed. dr is non-null whenever that call returns
                            // true, because the helper returns true only after assigning it.
                            if (dr == null)
                            {
                                return bRet;
                            }

                            string sError = string.Empty;

                            // The to-do uses the task's patient account and encounter, with the
                            // fixed subject "Refill Resp. FAILED".
                            bRet = CreateUserTodoItem(dr["enterprise_id"].ToString(),
                                dr["practice_id"].ToString(),
                                dr["user_id"].ToString(),
                                dr["pat_acct_id"].ToString(),
                                sTodoDesc,
                                ref sError,
                                sTodoSubject,
                                dr["pat_enc_id"].ToString());

                            return bRet;
                        }
                    }
                }
                else
                {
                    // No stored original matches the relates-to id, so a 900/007 reply is built
                    // and queued, and the method still returns false.
                    ImportLog.LogWarning(String.Format(CultureInfo.CurrentCulture, "Couldn't match the original message with the error message: {0}", Utility.ToGuid(sRelatedTo)));

                    // A fresh GUID becomes the id of the outgoing reply. CreateHeader puts the
                    // incoming error's id into RelatesToMessageID.
                    string MessageID = Guid.NewGuid().ToString();
                    string xmlErrorString = string.Empty;

                    // Create Response for this one
                    string ErrorText;

                    ErrorText = string.Format(CultureInfo.CurrentCulture, "Message ID Supplied not on file - {0}", Utility.ToGuid(sRelatedTo));

                    CommunicationMessage cmErrMsg = new CommunicationMessage();

                    ImportLog.LogWarning(ErrorText);

                    cmErrMsg.Header = CreateHeader(cmResp.Header, MessageID, Schema);
                    cmErrMsg.Code = "900";
                    cmErrMsg.DescriptionCode = "007";
                    cmErrMsg.Description = "Related to message does not exist.";

                    // Outgoing errors follow one pattern in this class. CreateErrorMessage
                    // serializes the reply, and only when it succeeds with non-empty XML is the
                    // reply recorded with AddToHistoryTable and queued for sending with
                    // WriteErrorMessage.
                    if (CreateErrorMessage(cmErrMsg, out xmlErrorString, Schema))
                    {
                        if (xmlErrorString.Length > 0)
                        {
                            AddToHistoryTable(MessageID, xmlErrorString, Schema, false);
                            WriteErrorMessage(xmlErrorString, MessageID);
                        }
                    }
                }
            }
            catch (System.Exception eEx)
            {
                CatchHandler(eEx, "ProcessErrorMessage");

                bRet = false;
            }
            finally
            {
                // This also runs on the early returns, so every exit path logs the result.
                ImportLog.LogTrace(String.Format(CultureInfo.CurrentCulture, "ProcessErrorMessage: {0}", bRet));
            }
            return bRet;
        }

        /// <summary>
        /// Fetches the medication request row for a request GUID from ng_ss_get_pat_med_req.
        /// Returns true only when at least one row comes back; dr is then the first row, and any
        /// others are ignored. An empty id returns false without a query, and a connection that is
        /// null or not connected also gives false.
        /// </summary>
        private bool GetNewRxRequest(string MsgID, out DataRow dr)
        {
            bool bRet = false;
            dr = null;

            try
            {
                if (MsgID.Length < 1)
                {
                    ImportLog.LogTrace("No message id passed to GetNewRxRequest()");
                    return false;
                }

                ImportLog.LogTrace(String.Format(CultureInfo.CurrentCulture, "Getting New RX message: {0}.", MsgID));
                ImportLog.LogTrace(String.Format(CultureInfo.CurrentCulture, "ng_ss_get_pat_med_req '{0}'", MsgID));

                using (ClientDatabaseConnection cdConnection = OpenDBConnection())
                {
                    if (cdConnection != null && cdConnection.IsConnected)
                    {
                        SmartParam paramMessageID = new SmartParam("MessageID", MsgID);
                        using (SmartDataTable sdtMessage = new SmartDataTable("ng_ss_get_pat_med_req", cdConnection, paramMessageID))
                        {
                            sdtMessage.Count.ToString();

                            ImportLog.LogTrace(String.Format(CultureInfo.CurrentCulture, "{0} row(s) returned.", sdtMessage.Count));

                            if (sdtMessage.Count > 0)
                            {
                                dr = sdtMessage[0].DataRow;
                                bRet = true;
                            }
                        }
                    }
                }
            }
            catch (System.Exception eEx)
            {
                CatchHandler(eEx, "GetNewRxRequest");
                bRet = false;
            }
            finally
            {
                ImportLog.LogTrace(String.Format(CultureInfo.CurrentCulture, "GetNewRxRequest: {0}", bRet));
            }

            return bRet;
        }

        /// <summary>
        /// Same pattern as GetNewRxRequest, run against ng_ss_get_workflow_by_refill_id. It returns
        /// the first workflow task row for the refill id, or false with a null row when there is no
        /// row or the id is empty.
        /// </summary>
        private bool GetWorkFlowTask(string MsgID, out DataRow dr)
        {
            bool bRet = false;
            dr = null;

            try
            {
                if (MsgID.Length < 1)
                {
                    ImportLog.LogTrace("No message id passed to GetWorkFlowTask()");
                    return false;
                }

                ImportLog.LogTrace(String.Format(CultureInfo.CurrentCulture, "Getting refill workflow task message: {0}.", MsgID));
                ImportLog.LogTrace(String.Format(CultureInfo.CurrentCulture, "ng_ss_get_workflow_by_refill_id '{0}'", MsgID));

                using (ClientDatabaseConnection cdConnection = OpenDBConnection())
                {
                    if (cdConnection != null && cdConnection.IsConnected)
                    {
                        SmartParam paramMessageID = new SmartParam("MessageID", MsgID);
                        using (SmartDataTable sdtMessage = new SmartDataTable("ng_ss_get_workflow_by_refill_id", cdConnection, paramMessageID))
                        {
                            ImportLog.LogTrace(String.Format(CultureInfo.CurrentCulture, "{0} row(s) returned.", sdtMessage.Count));

                            if (sdtMessage.Count > 0)
                            {
                                dr = sdtMessage[0].DataRow;
                                bRet = true;
                            }
                        }
                    }
                }
            }
            catch (System.Exception eEx)
            {
                CatchHandler(eEx, "GetWorkFlowTask");
                bRet = false;
            }
            finally
            {
                ImportLog.LogTrace(String.Format(CultureInfo.CurrentCulture, "GetWorkFlowTask: {0}", bRet));
            }

            return bRet;
        }

        /// <summary>
        /// Returns the stored XML and send count of a message from the first row of
        /// ng_ss_get_msg_by_id. True needs a row whose message column is not null; the count column
        /// is read with GetInt16. An empty id is logged as a warning and returns false without a
        /// query.
        /// </summary>
        private bool GetMessageById(string MessageID, out string XmlMessage, out int iSendCount)
        {
            bool bRet = false;
            XmlMessage = string.Empty;
            iSendCount = 0;

            try
            {
                if (MessageID.Length < 1)
                {
                    ImportLog.LogWarning("No message id passed to GetMessageById()");
                    return false;

                }

                XmlMessage = string.Empty;

                ImportLog.LogTrace(String.Format(CultureInfo.CurrentCulture, "ng_ss_get_msg_by_id '{0}'", MessageID));

                using (ClientDatabaseConnection cdConnection = OpenDBConnection())
                {
                    if (cdConnection != null && cdConnection.IsConnected)
                    {
                        SmartParam paramMessageID = new SmartParam("MessageID", MessageID);
                        using (SmartDataTable sdtMessage = new SmartDataTable("ng_ss_get_msg_by_id", cdConnection, paramMessageID))
                        {
                            ImportLog.LogTrace(String.Format(CultureInfo.CurrentCulture, "{0} row(s) returned.", sdtMessage.Count));

                            if (sdtMessage.Count > 0 && sdtMessage[0]["message"] != null)
                            {
                                XmlMessage = sdtMessage[0]["message"].ToString();
                                iSendCount = sdtMessage[0]["count"].GetInt16();
                                bRet = true;
                            }
                        }
                    }
                }
            }
            catch (System.Exception eEx)
            {
                CatchHandler(eEx, "GetMessageById()");
                bRet = false;
            }
            finally
            {
                ImportLog.LogTrace(String.Format(CultureInfo.CurrentCulture, "GetMessageById: {0}", bRet));
            }

            return bRet;
        }

        ///////////////////////////////////////////////////////////////////////////////
        //		This function is for parsing the file upon on 
        //		a new refill request coming upon us...
        ///////////////////////////////////////////////////////////////////////////////
        private bool ProcessRefillRequest(string message, enumServer ServerType)
        {
            // Turns an incoming refill request into a refill item. The steps run in order, and
            // each one fills RefillData: find the SPI and its provider; find the NCPDP and its
            // pharmacy, downloading and inserting the pharmacy when it is not on file; try to
            // match the original order by prescriber order number; find the drug NDC; match the
            // patient by demographics when no order matched; then call sp_CreateRefillItem. A
            // missing provider, pharmacy or identifiable drug sends a 900 error back and returns
            // false. A failed patient match is only logged.
            bool bRet = false;
            enumMessageSchema Schema = enumMessageSchema.newrx011;

            string medName, sPatiendID = string.Empty;

            string RelatedID = string.Empty;
            string RelatedDate = string.Empty;
            string RelatedPatientName = string.Empty;
            string sSPI = string.Empty;
            string epi = string.Empty;
            string drugNDC = string.Empty;
            string sNCPDPID = string.Empty;
            string sPharmacyID = string.Empty;
            RxRefillRequest reqMsg = null;
            try
            {
                // A GUID is created when no queue row has set an id, so the history updates and
                // the refill item still have a message id to use.
                if (strMessageID == string.Empty)
                {
                    strMessageID = Guid.NewGuid().ToString();
                }

                ImportLog.LogTrace("Processing refill Request...");

                medName = string.Empty;
                RelatedPatientName = string.Empty;

                Schema = Utility.GetSchemaFileName(message);
                RxRefillRequestReader reqReader = new RxRefillRequestReader(Schema);
                reqMsg = reqReader.GetRxRefillRequestReader(message);

                ImportLog.LogTrace("Parsed xml");

                CommunicationMessage cmOut = new CommunicationMessage();

                string bcompound = reqMsg.MedicationPrescribed.Note.ToString();
                string bdirections = reqMsg.MedicationPrescribed.Directions.ToString();
                string bquantity = reqMsg.MedicationPrescribed.Quantity.ToString();
                string bdays_supplied = reqMsg.MedicationPrescribed.DaysSupplied.ToString();
                string bReqLastfill = Utility.FormatDate(reqMsg.MedicationPrescribed.LastFillDate, Schema);
                string bWritten = Utility.FormatDate(reqMsg.MedicationPrescribed.WrittenDate, Schema);
                string brefillquan;
                if (reqMsg.MedicationPrescribed.Refills.RefillType == enumSureScriptRefillType.PRN)
                {
                    brefillquan = string.Empty;
                }
                else if (reqMsg.MedicationPrescribed.Refills.RefillType == enumSureScriptRefillType.Resupply)
                {
                    brefillquan = string.Empty;
                }
                else if (reqMsg.MedicationPrescribed.Refills.Quantity.Length > 0)
                {
                    brefillquan = reqMsg.MedicationPrescribed.Refills.Quantity.ToString();
                }

                //Get Provider and Pharmacy IDs
                //SPI
                if (ServerType == enumServer.Retail)
                {
                    // Retail requests carry the SPI in the To header. When that yields nothing,
                    // the prescriber's SPI-typed id is used instead.
                    sSPI = Utility.GetIDFromEMail(reqMsg.Header.To);
                    if (string.IsNullOrEmpty(sSPI))
                    {
                        sSPI = Utility.GetID(reqMsg.Prescriber.PrescriberIDs, enumSureScriptsIDType.SPI);
                    }
                    ImportLog.LogTrace(String.Format(CultureInfo.CurrentCulture, "SPI: {0}", sSPI));
                }
                else
                {
                    // Pharmacy direct requests address the provider by EPI. The EPI is mapped to
                    // an SPI and the header is readdressed; newrx010 messages also get the SPI
                    // added to the prescriber ids. The stored XML is rewritten before the lookups
                    // continue.
                    epi = Utility.GetIDFromEMail(reqMsg.Header.To);
                    sSPI = GetSPIFromEPI(epi);
                    reqMsg.Header.To = sSPI;
                    if (Schema == enumMessageSchema.newrx010)
                    {
                        reqMsg.Prescriber.PrescriberIDs.Add(new Erx.Data.Identification(sSPI, enumSureScriptsIDType.SPI));
                    }
                    ResaveRefillRequest(reqMsg);
                }

                // sp_LookupProviderID succeeds only when exactly one provider row with a non-empty
                // id comes back, so an unknown SPI and a shared SPI both lead to the 900/002
                // reply.
                if (sSPI.Length > 0)
                {
                    if (!sp_LookupProviderID(sSPI, ref RefillData))
                    {
                        //Unable to find provider ID!

                        string MessageID = Guid.NewGuid().ToString();
                        // Reply ids are new GUIDs. CreateHeader swaps To and From and relates the
                        // reply to the request.
                        string xmlErrorString = string.Empty;

                        cmOut.Header = CreateHeader(reqMsg.Header, MessageID, Schema);

                        // For newrx030, the reply's From is set to the EPI read from the request
                        // instead of the swapped To header.
                        if (Schema == enumMessageSchema.newrx030)
                        {
                            cmOut.Header.From = epi;
                        }

                        cmOut.Code = "900";
                        cmOut.DescriptionCode = "002";
                        cmOut.Description = "Receiver ID not on file.";

                        if (CreateErrorMessage(cmOut, out xmlErrorString, Schema))
                        {
                            if (xmlErrorString.Length > 0)
                            {
                                AddToHistoryTable(MessageID, xmlErrorString, Schema, false);
                                WriteErrorMessage(xmlErrorString, MessageID);
                            }
                        }

                        string sErrorString2 = string.Format(CultureInfo.CurrentCulture, "Unable find SPI {0}", sSPI);

                        ImportLog.LogWarning(sErrorString2);

                        return bRet;
                    }
                }
                else
                {
                    // No SPI could be read at all, including the case of an EPI with no single
                    // match, so the reply is 900/000.
                    string MessageID = Guid.NewGuid().ToString();
                    string xmlErrorString = string.Empty;

                    string sErrorString3 = string.Format(CultureInfo.CurrentCulture, "Unable to parse SPI..");
                    ImportLog.LogWarning(sErrorString3);

                    cmOut.Header = CreateHeader(reqMsg.Header, MessageID, Schema);

                    if (Schema == enumMessageSchema.newrx030)
                    {
                        cmOut.Header.From = epi;
                    }

                    cmOut.Code = "900";
                    cmOut.DescriptionCode = "000";
                    cmOut.Description = "Unable to read SPI.";

                    if (CreateErrorMessage(cmOut, out xmlErrorString, Schema))
                    {
                        if (xmlErrorString.Length > 0)
                        {
                            AddToHistoryTable(MessageID, xmlErrorString, Schema, false);
                            WriteErrorMessage(xmlErrorString, MessageID);
                        }
                    }

                    return bRet;
                }


                //NCPDP ID
                sNCPDPID = Utility.GetIDFromEMail(reqMsg.Header.From);
                // The pharmacy NCPDP comes from the From header, falling back to the pharmacy's
                // NCPDPID-typed id.
                if (String.IsNullOrEmpty(sNCPDPID))
                {
                    sNCPDPID = Utility.GetID(reqMsg.Pharmacy.PharmacyIDs, enumSureScriptsIDType.NCPDPID);
                }
                ImportLog.LogTrace(String.Format(CultureInfo.CurrentCulture, "NCPDP: {0}", sNCPDPID));

                if (sNCPDPID.Length > 0)
                {
                    RefillData.NCPDPID = sNCPDPID;

                    // LookupPharmacyID picks the cross-reference procedure or the older one by
                    // database version. Either gives false when no non-empty pharmacy id is found.
                    if (!LookupPharmacyID(sNCPDPID, ref sPharmacyID))
                    {
                        //We didn't find the pharmacy ... let's realtime download it!
                        ImportLog.LogTrace("Calling WS to download pharmacy...");

                        // lbNotFound is cleared only by a successful insert. A failed service
                        // call, a false answer, an empty result, or rows whose inserts all fail
                        // therefore end in the 900/001 reply below.
                        bool lbNotFound = true;
                        DataSet dsSearchResults = new DataSet();

                        try
                        {
                            using (SureScriptsWebServicev4 objWs = ProcessorUtility.InitializeWS(msWebServiceURL, msProxyAddress, miWebServiceTimeout))
                            {
                                if (objWs.GetPharmacyByNCPDP(SiteID, ref dsSearchResults, ref sNCPDPID))
                                {
                                    ImportLog.LogTrace("WS says true so see what we got...");
                                    // Each returned row is inserted through AddPharmacy, and the
                                    // last successful insert sets the pharmacy id.
                                    ImportLog.LogTrace(String.Format(CultureInfo.CurrentCulture, "Number of results: {0}", dsSearchResults.Tables[0].Rows.Count));

                                    //We're only expecting a 1.
                                    foreach (DataRow dr in dsSearchResults.Tables[0].Rows)
                                    {
                                        //Now insert the thing...
                                        if (!AddPharmacy(dr, ref sPharmacyID))
                                        {
                                            // A failed insert sends a 900/007 reply. If no other
                                            // row inserts, the 900/001 reply below is sent as
                                            // well.
                                            string MessageID = Guid.NewGuid().ToString();
                                            string xmlErrorString = string.Empty;

                                            string sErrorString4 = string.Format(CultureInfo.CurrentCulture, "Unable to auto insert pharmacy with NCPDPID {0}.", sNCPDPID);
                                            ImportLog.LogWarning(sErrorString4);

                                            cmOut.Header = CreateHeader(reqMsg.Header, MessageID, Schema);

                                            if (Schema == enumMessageSchema.newrx030)
                                            {
                                                cmOut.Header.From = epi;
                                            }

                                            cmOut.Code = "900";
                                            cmOut.DescriptionCode = "007";
                                            cmOut.Description = "Sender ID not on file - insert attempt failed.";

                                            if (CreateErrorMessage(cmOut, out xmlErrorString, Schema))
                                            {
                                                if (xmlErrorString.Length > 0)
                                                {
                                                    AddToHistoryTable(MessageID, xmlErrorString, Schema, false);
                                                    WriteErrorMessage(xmlErrorString, MessageID);
                                                }
                                            }
                                        }
                                        else
                                        {
                                            RefillData.pharmacy_id = sPharmacyID;
                                            lbNotFound = false;
                                        }

                                    }//foreach
                                }//if WS says everything is A-OK...
                                else
                                {
                                    ImportLog.LogWarning("Attempted real time pharmacy download failed");
                                }
                            }
                        }
                        catch (WebException webEx1)
                        {
                            // Download errors are logged and not rethrown; lbNotFound alone
                            // decides what happens next.
                            ImportLog.WebExceptionCatchHandler(webEx1, "ProcessRefillRequest");
                        }
                        catch (System.Exception eEx)
                        {
                            CatchHandler(eEx, "ProcessRefillRequest");
                        }

                        if (lbNotFound)
                        {
                            string MessageID = Guid.NewGuid().ToString();
                            string xmlErrorString = string.Empty;

                            string sErrorString2 = string.Format(CultureInfo.CurrentCulture, "Unable to locate pharmacy with NCPDPID {0}.", sNCPDPID);
                            ImportLog.LogWarning(sErrorString2);

                            cmOut.Header = CreateHeader(reqMsg.Header, MessageID, Schema);

                            if (Schema == enumMessageSchema.newrx030)
                            {
                                cmOut.Header.From = epi;
                            }

                            cmOut.Code = "900";
                            cmOut.DescriptionCode = "001";
                            cmOut.Description = "Sender ID not on file.";

                            if (CreateErrorMessage(cmOut, out xmlErrorString, Schema))
                            {
                                if (xmlErrorString.Length > 0)
                                {
                                    AddToHistoryTable(MessageID, xmlErrorString, Schema, false);
                                    WriteErrorMessage(xmlErrorString, MessageID);
                                }
                            }

                            return bRet;
                        }
                    }
                    else
                    {
                        RefillData.pharmacy_id = sPharmacyID;
                    }
                }
                else
                {
                    //Unable to find NCPDP
                    string MessageID = Guid.NewGuid().ToString();
                    // An empty NCPDP means the pharmacy cannot be identified, so a 900/000 reply
                    // is sent and false is returned.
                    string xmlErrorString = string.Empty;

                    string sErrorString2 = string.Format(CultureInfo.CurrentCulture, "Unable to find NCPDP {0}..", sNCPDPID);
                    ImportLog.LogWarning(sErrorString2);

                    cmOut.Header = CreateHeader(reqMsg.Header, MessageID, Schema);

                    if (Schema == enumMessageSchema.newrx030)
                    {
                        cmOut.Header.From = epi;
                    }

                    cmOut.Code = "900";
                    cmOut.DescriptionCode = "000";
                    cmOut.Description = "Unable to read NCPDPID.";

                    if (CreateErrorMessage(cmOut, out xmlErrorString, Schema))
                    {
                        if (xmlErrorString.Length > 0)
                        {
                            AddToHistoryTable(MessageID, xmlErrorString, Schema, false);
                            WriteErrorMessage(xmlErrorString, MessageID);
                        }
                    }

                    return bRet;
                }

                // Check order number first to find out if we can get the patient.
                // If it's an original message, we'll be finding the patient key off order number..

                //If it's a renewal, we'll do patient matching...
                bool bOrderMatch = false;
                // An original order is looked up only when the request has a prescriber order
                // number that Utility.ToGuid turns into a non-empty value. GetOrderData succeeds
                // only for exactly one order row that has both an NDC and a person id. It then
                // fills person, enterprise and practice in RefillData and returns the patient's
                // formatted name.
                if (reqMsg.Header.PrescriberOrderNumber.Length > 0)
                {
                    RelatedID = Utility.ToGuid(reqMsg.Header.PrescriberOrderNumber);
                    if (RelatedID.Length > 0)
                    {
                        // RelatedDate receives the order's DEA id here. sp_LookupDrugData below
                        // overwrites it with the drug's DEA id.
                        bOrderMatch = GetOrderData(RelatedID, out RelatedDate, out RelatedPatientName);
                    }
                }

                // When no NDC can be found, only the description is kept and the request continues
                // without an NDC. An NDC that is found but that ng_ss_get_drug_data does not
                // resolve to exactly one row sends a 900/007 reply instead.
                if (!GetDrug(reqMsg.MedicationPrescribed, ref drugNDC))
                {
                    medName = reqMsg.MedicationPrescribed.DrugDescription;
                }
                else
                {
                    if (!sp_LookupDrugData(drugNDC, out RelatedDate))
                    {
                        string sErrorString2 = string.Format(CultureInfo.CurrentCulture, "Unable to lookup NDC {0}. Returning Error message to pharmacy.", drugNDC);

                        // Create Response for this one
                        string MessageID = Guid.NewGuid().ToString();
                        string xmlErrorString = string.Empty;

                        ImportLog.LogWarning(sErrorString2);

                        cmOut.Header = CreateHeader(reqMsg.Header, MessageID, Schema);

                        if (Schema == enumMessageSchema.newrx030)
                        {
                            cmOut.Header.From = epi;
                        }

                        cmOut.Code = "900";
                        cmOut.DescriptionCode = "007";
                        cmOut.Description = "Unable to identify requested medication.";

                        if (CreateErrorMessage(cmOut, out xmlErrorString, Schema))
                        {
                            if (xmlErrorString.Length > 0)
                            {
                                AddToHistoryTable(MessageID, xmlErrorString, Schema, false);
                                WriteErrorMessage(xmlErrorString, MessageID);
                            }
                        }

                        return bRet;
                    }
                    else
                    {
                        medName = reqMsg.MedicationPrescribed.DrugDescription;
                        if (RelatedDate.Length > 0)
                        {
                            RefillData.ndc_id = drugNDC;
                        }
                        else
                        {
                            RefillData.ndc_id = drugNDC;
                        }
                    }
                }

                ImportLog.LogTrace(String.Format(CultureInfo.CurrentCulture, "Med Name: {0}", medName));

                if (!bOrderMatch)
                {
                    // Demographic matching runs only when the order lookup failed. On failure, the
                    // request continues with a name built from the message and no person id.
                    if (!GetPerson(reqMsg.Patient, out sPatiendID, out cmOut, Schema))
                    {
                        // Worked example: last "A", first "B" and middle "C" give "A, B C". With
                        // an empty first name and middle "C", the result is "A C".
                        RelatedPatientName = string.Format(CultureInfo.CurrentCulture, "{0}{1}{2}{3}", reqMsg.Patient.Name.LastName, reqMsg.Patient.Name.FirstName.Length > 0 ? ", " : "", reqMsg.Patient.Name.FirstName, reqMsg.Patient.Name.MiddleName.Length > 0 ? " " + reqMsg.Patient.Name.MiddleName : "");
                        string sErrorString2 = string.Format(CultureInfo.CurrentCulture, "Unable to Find person {0},{1}..", reqMsg.Patient.Name.LastName, reqMsg.Patient.Name.FirstName);
                        ImportLog.LogWarning(sErrorString2);
                    }
                    else
                    {
                        RefillData.person_id = sPatiendID;

                        // Links this request's history row to the matched person and to the order
                        // id. The order id is empty when the request had no order number.
                        UpdateHistoryTable(strMessageID, sPatiendID, RelatedID);
                    }
                }

                ImportLog.LogTrace(String.Format(CultureInfo.CurrentCulture, "Patient ID: {0}", sPatiendID));

                // bOrderMatch is passed on as pi_matched_via_pon when the database version allows
                // that parameter.
                bRet = sp_CreateRefillItem(ref reqMsg, medName, RelatedPatientName, sSPI, Schema, bOrderMatch);
            }
            catch (System.Exception eEx)
            {
                // Any exception ends processing with false after CatchHandler; no reply is sent to
                // the pharmacy from here.
                CatchHandler(eEx, "ProcessRefillRequest");

                CommunicationMessage messageOut = new CommunicationMessage();

                messageOut.Code = "602";
                messageOut.DescriptionCode = "007";
                messageOut.Description = "Unexpected error.";
                string error = eEx.Message.ToString();

                bRet = false;
            }
            finally
            {
                ImportLog.LogTrace(String.Format(CultureInfo.CurrentCulture, "ProcessRefillRequest: {0}", bRet));
            }

            return bRet;
        }

        private void ResaveRefillRequest(RxRefillRequest rReq)
        {
            string sCommunicationMessageXML = string.Empty;
            enumMessageSchema Schema = enumMessageSchema.newrx010;

            try
            {
                if (ProcessorUtility.ValidateVersion(ImportLog, msDatabaseVersion, "5.8.0.51", "rewrite refill"))
                {
                    Schema = enumMessageSchema.newrx011;
                }
                else
                {
                    Schema = enumMessageSchema.newrx010;
                }

                RxRefillRequestWriter writer = new RxRefillRequestWriter(Schema);

                sCommunicationMessageXML = writer.WriteXML(rReq);

                ImportLog.LogInfo(string.Format(CultureInfo.CurrentCulture, "Rewrite message in {0} format", Schema.ToString()));
                ImportLog.LogTrace(String.Format(CultureInfo.CurrentCulture, "Rewritten message: {0}", sCommunicationMessageXML));

                using (ClientDatabaseConnection cdConnection = OpenDBConnection())
                {
                    cdConnection.ExecuteNonQuery("UPDATE erx_message_history SET request_message = p1 WHERE message_id = p2",
                        new SmartParam("p1", sCommunicationMessageXML),
                        new SmartParam("p2", strMessageID));

                    cdConnection.ExecuteNonQuery("UPDATE surescripts_msg_import SET message = p1 WHERE message_id = p2",
                        new SmartParam("p1", sCommunicationMessageXML),
                        new SmartParam("p2", strMessageID));
                }
            }
            catch (System.Exception eEx)
            {
                CatchHandler(eEx, "ResaveRefillRequest");
            }
        }

        /// <summary>
        /// Performs the same rewrite as ResaveRefillRequest for a general communication message.
        /// Returns the new XML, or an empty string when serialization or the update throws;
        /// ProcessErrorMessage continues with whatever is returned.
        /// </summary>
        private string ResaveCommunicationMessage(CommunicationMessage CommMessage)
        {
            string sCommunicationMessageXML = string.Empty;
            enumMessageSchema Schema = enumMessageSchema.newrx010;

            try
            {
                if (ProcessorUtility.ValidateVersion(ImportLog, msDatabaseVersion, "5.8.0.51", "rewrite CommunicationMessage"))
                {
                    Schema = enumMessageSchema.newrx011;
                }
                else
                {
                    Schema = enumMessageSchema.newrx010;
                }

                CommunicationMessageWriter writer = new CommunicationMessageWriter(Schema);

                sCommunicationMessageXML = writer.WriteXML(CommMessage);

				ImportLog.LogInfo(string.Format(CultureInfo.CurrentCulture, "Rewrite message in {0} format", Schema.ToString()));
				ImportLog.LogTrace(String.Format(CultureInfo.CurrentCulture, "Rewritten message: {0}", sCommunicationMessageXML));

                using (ClientDatabaseConnection cdConnection = OpenDBConnection())
                {
                    cdConnection.ExecuteNonQuery("UPDATE erx_message_history SET request_message = p1 WHERE message_id = p2",
                        new SmartParam("p1", sCommunicationMessageXML),
                        new SmartParam("p2", strMessageID));

                    cdConnection.ExecuteNonQuery("UPDATE surescripts_msg_import SET message = p1 WHERE message_id = p2",
                        new SmartParam("p1", sCommunicationMessageXML),
                        new SmartParam("p2", strMessageID));
                }
            }
            catch (System.Exception eEx)
            {
                CatchHandler(eEx, "ResaveCommunicationMessage()");
            }

            return sCommunicationMessageXML;
        }

        /// <summary>
        /// Maps an EPI to an SPI through erx_provider_mstr. Only a single matching provider gives a
        /// result. No match or several matches log a warning and return an empty string, as does a
        /// failed query.
        /// </summary>
        private string GetSPIFromEPI(string EPI)
        {
            string sRetVal = string.Empty;

            try
            {
                ImportLog.LogTrace(String.Format(CultureInfo.CurrentCulture, "Searching for provider by EPI: {0}", EPI));

                using (ClientDatabaseConnection cdConnection = OpenDBConnection())
                {
                    if (cdConnection != null && cdConnection.IsConnected)
                    {
                        SmartParam paramEPI = new SmartParam("p1", EPI);
                        using (SmartDataTable sdtProvider = new SmartDataTable("select spi_nbr, enterprise_id, practice_id from erx_provider_mstr where epi = p1", cdConnection, paramEPI))
                        {
                            ImportLog.LogTrace(string.Format(CultureInfo.CurrentCulture, "{0} row(s) returned.", sdtProvider.Count));

                            if (sdtProvider.Count == 1)
                            {
                                sRetVal = sdtProvider[0]["spi_nbr"].ToString();
                                ImportLog.LogInfo(string.Format(CultureInfo.CurrentCulture, "Using SPI: {0} for EPI: {1}", sRetVal, EPI));
                            }
                            else if (sdtProvider.Count > 1)
                            {
                                ImportLog.LogWarning(string.Format(CultureInfo.CurrentCulture, "More than one result returned for the following EPI: {0}", EPI));
                            }
                            else
                            {
                                ImportLog.LogWarning(string.Format(CultureInfo.CurrentCulture, "No results returned for the following EPI: {0}", EPI));
                            }
                        }
                    }
                }
            }
            catch (System.Exception eEx)
            {
                CatchHandler(eEx, "GetSPIFromEPI");
            }

            return sRetVal;
        }

        /// <summary>
        /// Matches a patient by name, date of birth and ids through sp_LookupPatID. It needs a
        /// DLN-typed id or a date of birth. It succeeds only when exactly one row comes back and
        /// that row's trimmed last name equals the request's, ignoring case. For the no-data,
        /// not-found and multiple-match cases, err gets code 900/007 with a reason, and PersonID
        /// stays empty.
        /// </summary>
        private bool GetPerson(Erx.Data.erxPatient patient, out string PersonID, out CommunicationMessage err, enumMessageSchema Schema)
        {
            bool bRet = false;

            string sSSN = string.Empty;
            string sMedicaid = string.Empty;
            string sMedicare = string.Empty;

            PersonID = string.Empty;
            err = new CommunicationMessage();
            try
            {
                string DOB;

                DOB = string.Empty;
                string LastName = string.Empty;
                string FirstName = string.Empty;
                string MiddleName = string.Empty;

                // The date of birth is formatted with the newrx010 rules whatever schema the
                // message used.
                DOB = Utility.FormatDate(patient.DateOfBirth, enumMessageSchema.newrx010);
                LastName = patient.Name.LastName;
                FirstName = patient.Name.FirstName;
                MiddleName = patient.Name.MiddleName;

                // When an id type appears more than once, the last one wins. The DLN-typed id is
                // what gets sent as the social parameter.
                foreach (Erx.Data.Identification id in patient.PatientIds)
                {
                    if (id.IDType == Erx.Data.enumSureScriptsIDType.DLN)      //SSN
                    {
                        sSSN = id.ID;
                    }

                    if (id.IDType == Erx.Data.enumSureScriptsIDType.MA)       //mcaid
                    {
                        sMedicaid = id.ID;
                    }

                    if (id.IDType == Erx.Data.enumSureScriptsIDType.MB)       //mcare
                    {
                        sMedicare = id.ID;
                    }
                }

                if (sSSN.Length > 0 || DOB.Length > 0)
                {
                    DataSet PersonMatchSet = new DataSet();
 
                    if (sp_LookupPatID(LastName, FirstName, MiddleName, DOB, sSSN, sMedicaid, sMedicare, ref PersonMatchSet))
                    {
                        // iMatches counts the returned rows. With more than one row the error is
                        // set, and the loop below cannot match because it also requires exactly
                        // one row.
                        int iMatches = PersonMatchSet.Tables[0].Rows.Count;

                        if (iMatches > 1)
                        {
                            err.Code = "900";
                            err.DescriptionCode = "007";
                            err.Description = "Multiple matches - unable to uniquely identify patient.";

                            ImportLog.LogWarning(err.Description);
                            bRet = false;
                        }
                        
                        foreach (DataRow dr in PersonMatchSet.Tables[0].Rows)
                        {
                            string sRetPersonID = dr["person_id"].ToString();
                            string sRetLastName = dr["last_name"].ToString();
                            string sRetFirstName = dr["first_name"].ToString();
                            string sRetDOB = dr["date_of_birth"].ToString();
                            string sRetSSN = dr["ssn"].ToString();

                            sRetPersonID = sRetPersonID.Trim();
                            sRetLastName = sRetLastName.Trim();
                            sRetFirstName = sRetFirstName.Trim();
                            sRetDOB = sRetDOB.Trim();
                            sRetSSN = sRetSSN.Trim();

                            // Worked example: a returned last name "ab " trims to "ab" and matches
                            // a request for "AB". A single row with a different last name leaves
                            // the result false with no error text.
                            if (sRetLastName.ToUpper() == LastName.ToUpper() && iMatches == 1)
                            {
                                PersonID = sRetPersonID;

                                bRet = true;
                            }
                        }//foreach
                    }
                    else
                    {
                        err.Code = "900";
                        err.DescriptionCode = "007";
                        err.Description = "Patient could not be found."; 
                        
                        ImportLog.LogWarning(err.Description);
                        bRet = false;
                    }
                }
                else
                {
                    err.Code = "900";
                    err.DescriptionCode = "007";
                    err.Description = "Insufficient data to indentify patient.";

                    ImportLog.LogWarning(err.Description);
                    bRet = false;
                }
            }
            catch (System.Exception eEx)
            {
                CatchHandler(eEx, "GetPerson");

                string sTemp = eEx.Message.ToString();
                ImportLog.LogError(err.Description);

                bRet = false;
            }

			ImportLog.LogTrace(string.Format(CultureInfo.CurrentCulture, "GetPerson: {0}", bRet));
            return bRet;
        }


        /// <summary>
        /// Finds the NDC for a medication, preferring a product code in the message.
        /// ProcessorUtility.RemoveNonNumbers is applied to that code, and a non-empty result
        /// becomes both the NDC and RefillData.ndc_id. Only when there is no product code is the
        /// description searched with MedParse.FindMed, and only a single result is accepted. A
        /// product code that yields nothing returns false without a name search.
        /// </summary>
        private bool GetDrug(Erx.Data.Medication med, ref string NDC)
        {
            bool bRet = false;

            try
            {
                string currndc;
                string medName = string.Empty;

                ImportLog.LogTrace(String.Format(CultureInfo.CurrentCulture, "Drug Name: {0}", medName));

                // Look for the NDC first before going through all the effort using decoder
                if (!string.IsNullOrEmpty(med.DrugCoded.ProductCode))
                {
                    currndc = ProcessorUtility.RemoveNonNumbers(med.DrugCoded.ProductCode);
                    if (currndc.Length > 0)
                    {
                        ImportLog.LogTrace("Got NDC from message");
                        RefillData.ndc_id = currndc;
                        NDC = currndc;
                        bRet = true;
                    }
                }
                else
                {
                    medName = med.DrugDescription;
                    ImportLog.LogTrace(String.Format(CultureInfo.CurrentCulture, "Using med parser to find drug: {0}", medName));
                    using (ClientDatabaseConnection cdConnection = OpenDBConnection())
                    {
                        MedParse parse = new Erx.Data.MedParse();

                        DataSet MedSearchResults = parse.FindMed(medName, cdConnection);
                        if (MedSearchResults.Tables[0].Rows.Count == 1)
                        {
                            ImportLog.LogTrace("Found exact match");
                            NDC = MedSearchResults.Tables[0].Rows[0]["ndc_id"].ToString();
                            bRet = true;
                        }
                        else
                        {
                            ImportLog.LogTrace("Unable to find medication");
                            bRet = false;
                        }
                    }
                }
                // NDC keeps its incoming value when nothing was found.
                ImportLog.LogTrace(string.Format(CultureInfo.CurrentCulture, "NDCID: {0}", NDC));
            }
            catch (System.Exception eEx)
            {
                CatchHandler(eEx, "GetDrug");
                bRet = false;
            }

            ImportLog.LogTrace(String.Format(CultureInfo.CurrentCulture, "GetPerson: {0}", bRet));
            return bRet;
        }




        public bool CreateUserTodoItem(string sEnterprise, string sPractice, string sUserID,
            string sPersonID, string sTaskDesc, ref string sTaskID, string sTaskSubj, string sEncID)
        {
            bool bRet = false;
            string sTempTaskID = string.Empty;

            try
            {
                ImportLog.LogTrace(String.Format(CultureInfo.CurrentCulture, "Creating refill request error task:\r\n EnterpriseID: {0}\r\n PracticeID: {1}\r\n UserID: {2}\r\n PersonID: {3}\r\n ENCID: {4}\r\n Description: {5}\r\n Subject: {6} ",
                    sEnterprise, sPractice, sUserID, sPersonID, sEncID, sTaskDesc, sTaskSubj));

                using (ClientDatabaseConnection cdConnection = OpenDBConnection())
                {
                    if (cdConnection != null && cdConnection.IsConnected)
                    {
                        SmartParam paramEnterprise = new SmartParam("enterprise_id", sEnterprise);
                        SmartParam paramPractice = new SmartParam("practice_id", sPractice);
                        SmartParam paramUser = new SmartParam("user_id", sUserID);
                        SmartParam paramPatient = new SmartParam("person_id", sPersonID);
                        SmartParam paramTaskDesc = new SmartParam("task_description", sTaskDesc);
                        SmartParam paramTaskID = new SmartParam("task_id", sTempTaskID, ParameterDirection.Output);
                        SmartParam paramTaskSubj = new SmartParam("task_subj", sTaskSubj);
                        SmartParam paramEncId = new SmartParam("enc_id", sEncID);


                        cdConnection.ExecuteStoredProcedure("ng_ss_add_refill_todo_rxerr",
                            new SmartParam[] {  paramEnterprise, 
												paramPractice,
                                                paramUser,
                                                paramPatient,
                                                paramTaskDesc,
                                                paramTaskID,
                                                paramTaskSubj,
                                                paramEncId
											}
                            );

                        RefillData.TodoReqID = paramTaskID.Value.ToString();

                        bRet = (paramTaskID.Value.ToString().Length > 0);
                    }
                }
            }
            catch (System.Exception eEx)
            {
                CatchHandler(eEx, "CreateUserTodoItem");
                return false;
            }

			ImportLog.LogTrace(string.Format(CultureInfo.CurrentCulture, "CreateUserTodoItem: {0}", bRet));

            return bRet;
        }


        private bool LogError(string Code, string DescriptionCode)
        {
            return LogError(Code, DescriptionCode, "");
        }

        private bool LogError(string Code, string DescriptionCode, string Description)
        {
            bool bRet = true;

            return bRet;
        }

        /// <summary>
        /// Queues an outgoing RxError for sending by inserting it through ng_ss_insert_export_msg
        /// with status P, user 9998 and an empty related id. Returns true once the procedure call
        /// returns; a connection that is null or not connected gives false.
        /// </summary>
        private bool WriteErrorMessage(string XmlErrorString, string MessageID)
        {
            bool bRet = false;

            try
            {
                ImportLog.LogTrace(String.Format(CultureInfo.CurrentCulture, "Inserting export message id: {0}", MessageID));

                using (ClientDatabaseConnection cdConnection = OpenDBConnection())
                {
                    if (cdConnection != null && cdConnection.IsConnected)
                    {
                        SmartParam paramMessageID = new SmartParam("pi_MessageID", MessageID);
                        SmartParam paramMessageType = new SmartParam("pi_MessageType", enumMessageType.RxError.ToString().ToUpper());
                        SmartParam paramMessageStatus = new SmartParam("pi_MessageStatus", "P");
                        SmartParam paramMessage = new SmartParam("pi_Message", XmlErrorString);
                        SmartParam paramUser = new SmartParam("pi_User", 9998);
                        SmartParam RelatedMessageIDParam = new SmartParam("pi_RelatedMessageID", String.Empty);

                        cdConnection.ExecuteStoredProcedure("ng_ss_insert_export_msg",
                            new SmartParam[] {	paramMessageID, 
												paramMessageType, 
												paramMessageStatus, 
												paramMessage,
                                                paramUser, 
												RelatedMessageIDParam
											});

                        bRet = true;
                    }
                }
            }
            catch (System.Exception eEx)
            {
                bRet = false;
                CatchHandler(eEx, "WriteErrorMessage");
            }

			ImportLog.LogTrace(string.Format(CultureInfo.CurrentCulture, "WriteErrorMessage: {0}", bRet));

            return bRet;
        }

        /// <summary>
        /// Serializes an error reply with the writer for the given schema. For newrx030 the mail
        /// types are set to SS and Dispenser, the same values CreateHeader assigns for that schema.
        /// The XML goes to both the out value and msXmlResponse, so XmlResponse shows the most
        /// recent reply. On failure the out value stays empty and false is returned.
        /// </summary>
        private bool CreateErrorMessage(CommunicationMessage error, out string XmlErrorString, enumMessageSchema Schema)
        {
            XmlErrorString = string.Empty;
            bool bRet = false;

            try
            {
                CommunicationMessageWriter writer = new CommunicationMessageWriter(Schema);

                if (Schema == enumMessageSchema.newrx030)
                {
                    error.Header.FromMailType = enumERxMailType.SS;
                    error.Header.ToMailType = enumERxMailType.Dispenser;
                }

                XmlErrorString = msXmlResponse = writer.WriteXML(error);

                bRet = true;
            }
            catch (System.Exception eEx)
            {
                CatchHandler(eEx, "CreateErrorMessage");
                bRet = false;
            }

            ImportLog.LogTrace(String.Format(CultureInfo.CurrentCulture, "CreateErrorMessage: {0}", bRet));

            return bRet;
        }

        /// <summary>
        /// Finds the patient from the original order's GUID. With more than one order row it
        /// fails, and no row is used. With one row, bRet is set when that row has both an NDC
        /// and a person id, and sDeaID and sPatName come from it.
        /// </summary>
        private bool GetOrderData(string MedicationUniqID, out string sDeaID, out string sPatName)
        {
            bool bRet = false;
            int rows = 0;
            sPatName = string.Empty;
            sDeaID = string.Empty;

            try
            {
                DataSet ds = new DataSet();

                // sp_LookupOrder already stores the first row's person id in RefillData.person_id.
                // It fails when that id is empty, and then no row is examined here.
                if (sp_LookupOrder(MedicationUniqID, ref ds))
                {
                    if (ds != null && ds.Tables.Count > 0)
                    {
                        rows = ds.Tables[0].Rows.Count;
                    }

                    // With several rows, the person id that sp_LookupOrder stored is cleared; the
                    // error message built here is only logged.
                    if (rows > 1)
                    {
                        //this is bad - can't make assumptions about what 
                        //patient this belongs to if we have multiple results.
                        CommunicationMessage errorMsg = new CommunicationMessage();
                        errorMsg.Code = "900";
                        errorMsg.DescriptionCode = "007";
                        errorMsg.Description = "Multiple matches - unable to uniquely identify order.";
                        ImportLog.LogInfo(errorMsg.Description);

                        RefillData.person_id = string.Empty;
                        bRet = false;
                    }
                    foreach (DataRow dr in ds.Tables[0].Rows)
                    {
                        string sPersonID = dr["person_id"].ToString().Trim();
                        string lastname = dr["last_name"].ToString().Trim();
                        string firstname = dr["first_name"].ToString().Trim();
                        string middlename = dr["middle_name"].ToString().Trim();
                        string myDOB = dr["date_of_birth"].ToString().Trim();
                        string SSN = dr["ssn"].ToString().Trim();
                        string Gender = dr["sex"].ToString().Trim();
                        string ndc = dr["ndc_id"].ToString().Trim();
                        string enterpriseid = dr["enterprise_id"].ToString().Trim();
                        string practiceid = dr["practice_id"].ToString().Trim();
                        string medName = dr["brand_name"].ToString().Trim();
                        string medGenericName = dr["generic_name"].ToString().Trim();
                        string medDose = dr["dose"].ToString().Trim();
                        string medDoseForm = dr["dose_form_desc"].ToString().Trim();
                        string sDeaId = dr["dea_id"].ToString().Trim();
                        string gcn_seqno = dr["gcn_seqno"].ToString().Trim();
                        string hicl = dr["hicl_seqno"].ToString().Trim();
                        string medid = dr["medid"].ToString().Trim();

                        ImportLog.LogTrace(String.Format(CultureInfo.CurrentCulture, "PON: {0} - PersonID: {1} - NDC from DB: {2}", MedicationUniqID, sPersonID, ndc));

                        // Worked example: one row with NDC "123" and a person id succeeds. The
                        // same row with an empty NDC leaves the result false, while
                        // RefillData.person_id keeps the value sp_LookupOrder stored.
                        if (rows == 1 && ndc.Length > 0 && sPersonID.Length > 0)
                        {
                            RefillData.person_id = sPersonID;
                            RefillData.enterprise_id = enterpriseid;
                            RefillData.practice_id = practiceid;

                            // Worked example: last "A", first "B" and an empty middle name give
                            // "A, B".
                            sPatName = string.Format(CultureInfo.CurrentCulture, "{0}{1}{2}{3}", lastname, firstname.Length > 0 ? ", " : "", firstname, middlename.Length > 0 ? " " + middlename : "");
                            sDeaID = sDeaId;
                            bRet = true;
                        }
                    }
                }
            }
            catch (System.Exception eEx)
            {
                CatchHandler(eEx, "GetOrderData");
                bRet = false;
            }

            ImportLog.LogTrace(String.Format(CultureInfo.CurrentCulture, "GetOrderData: {0}", bRet));
            return bRet;
        }

        private bool LookupPharmacyID(string NCPDPID, ref string PharmacyID)
        {
            if (ProcessorUtility.ValidateVersion(ImportLog, msDatabaseVersion, "5.8.0.51", "checking for pharmacy_id."))
            {
                return sp_LookupPharmacyIDXref(NCPDPID, ref PharmacyID);
            }
            else
            {
                return sp_LookupPharmacyID(NCPDPID, ref PharmacyID);
            }
        }

        /// <summary>
        /// Applies the same version switch to inserting a downloaded pharmacy, choosing
        /// AddPharmacyXref or sp_AddPharmacy.
        /// </summary>
        private bool AddPharmacy(DataRow DR, ref string PharmacyID)
        {
            if (ProcessorUtility.ValidateVersion(ImportLog, msDatabaseVersion, "5.8.0.51", "adding downloaded pharmacy."))
            {
                return AddPharmacyXref(DR, ref PharmacyID);
            }
            else
            {
                return sp_AddPharmacy(DR, ref PharmacyID);
            }

        }

        /// <summary>
        /// Processes one downloaded table row by row. For each row it clears RefillData, reads the
        /// id and text from whichever column names the server used, identifies the type and schema,
        /// records the message in history and in the local table, parses it, and reports status S
        /// or E back to the server it came from. A null table is only logged, and an empty table
        /// does nothing. Each row raises a completion event on the parent whether or not it
        /// succeeded.
        /// </summary>
        private void ProcessMessageQueue(DataTable MessageQueue, enumServer ServerType)
        {
            string message = string.Empty;
            string call_result = "E";
            string msg = string.Empty;
            string sProviderID = string.Empty;
            enumMessageType enType = enumMessageType.unrecognized;
            string sPharmacyID = string.Empty;
            MessageIdentifier _oMessageIdentifier = null;
            enumMessageSchema Schema = enumMessageSchema.newrx011;

            if (MessageQueue != null)
            {
                ImportLog.LogTrace(String.Format(CultureInfo.CurrentCulture, "Returned {0} row(s).", MessageQueue.Rows.Count.ToString()));

                if (MessageQueue.Rows.Count > 0)
                {
                    foreach (DataRow dRow in MessageQueue.Rows)
                    {
                        // Cleared per row so that ids found for one message are not reused for the
                        // next.
                        RefillData.Clear();
                        call_result = "E";

                        // strMessageID is shared instance state that the handlers read while this
                        // row is parsed.
                        if (MessageQueue.Columns.Contains("unique_message_id"))
                        {
                            strMessageID = dRow["unique_message_id"].ToString();
                        }
                        else
                        {
                            strMessageID = dRow["Message_ID"].ToString();
                        }

                        if (MessageQueue.Columns.Contains("request_message"))
                        {
                            message = dRow["request_message"].ToString();
                        }
                        else
                        {
                            message = dRow["message_text"].ToString();

                        }
                        if (MessageQueue.Columns.Contains("request_type"))
                        {
                            string sTemp = dRow["request_type"].ToString();
                        }
                        else
                        {
                            string sTemp = dRow["message_type"].ToString();

                        }

                        ImportLog.LogTrace(string.Format(CultureInfo.CurrentCulture, "Processing message: {0}", message));

                        try
                        {
                            // An identification failure turns the row into an unrecognized type
                            // instead of stopping the loop, and ParseMessage then returns false
                            // for it.
                            _oMessageIdentifier = new MessageIdentifier(message);
                            enType = _oMessageIdentifier.GetMessageType();

                            Schema = Utility.GetSchemaFileName(message);
                            

                            ImportLog.LogTrace(string.Format(CultureInfo.CurrentCulture, "Processing Type: {0}", enType));
                        }
                        catch (System.Exception eEx)
                        {
                            CatchHandler(eEx, "Error identifying message.");

                            enType = enumMessageType.unrecognized;
                        }

                        messageTypeName = ProcessorUtility.GetMessageType(enType);

                        //Insert even if verified/errors
                        if (strMessageID.Length > 0)
                        {
                            // Rows without an id are neither stored nor reported. The history
                            // insert comes first and gates everything else; RxError messages pass
                            // true for the error-log flag.
                            if (AddToHistoryTable(strMessageID, message, Schema, (enType == enumMessageType.RxError ? true : false)))
                            {
                                msg = string.Format(CultureInfo.CurrentCulture, "Parsing message {0}", strMessageID);

                                // When the local insert fails, parsing is skipped and the row is
                                // reported with E.
                                if (InsertMessage(strMessageID, dRow))
                                {
                                    ImportLog.LogTrace("Inserted message");
                                    // NUL characters are removed only for parsing; the stored
                                    // copies keep the text as downloaded.
                                    message = message.Replace("\0", string.Empty);
                                    // S is reported only when the handler returns true.
                                    if (ParseMessage(message, ServerType))
                                    {
                                        call_result = "S";

                                        //Send verified acknowledge messages only if the original message isn't a verified or an error notification message
                                        if ((enType != enumMessageType.Verified) && (enType != enumMessageType.RxError))
                                        {
                                            // A verify acknowledgement is queued for successfully
                                            // parsed messages that are not themselves verified or
                                            // error notices. Its provider comes from the To header
                                            // and its pharmacy from the From header. The pharmacy
                                            // id is empty when the lookup fails.
                                            using (ClientDatabaseConnection cdConnection = OpenDBConnection())
                                            {
                                                if (cdConnection != null && cdConnection.IsConnected)
                                                {
                                                    sProviderID = Utility.GetProviderID(Utility.GetIDFromEMail(_oMessageIdentifier.GetMessageHeader(Schema).To),
                                                        string.Empty, string.Empty, cdConnection);

                                                    if (!LookupPharmacyID(Utility.GetIDFromEMail(_oMessageIdentifier.GetMessageHeader(Schema).From), ref sPharmacyID))
                                                    {
                                                        sPharmacyID = string.Empty;
                                                    }

                                                    ImportLog.LogTrace(String.Format(CultureInfo.CurrentCulture, "Verify Message - Provider: {0} Pharmacy: {1}", sProviderID, sPharmacyID));
                                                    ProcessorUtility.CreateVerifyMessage(cdConnection,
                                                        Utility.GetIDFromEMail(_oMessageIdentifier.GetMessageHeader(Schema).From),
                                                        Utility.GetIDFromEMail(_oMessageIdentifier.GetMessageHeader(Schema).To),
                                                        _oMessageIdentifier.GetMessageHeader(Schema).MessageID,
                                                        sProviderID,
                                                        sPharmacyID,
                                                        miUserID.ToString(),
                                                        Schema
                                                    );
                                                    ImportLog.LogInfo(string.Format(CultureInfo.CurrentCulture, "Created verify message for message {0}", _oMessageIdentifier.GetMessageHeader(Schema).MessageID));
                                                }
                                            }
                                        }
                                    }
                                    else
                                    {
                                        ImportLog.LogWarning(string.Format(CultureInfo.CurrentCulture, "Unable to parse message: {0}", strMessageID));
                                    }
                                }


                                // The status goes back to the originating server whenever the
                                // history insert succeeded. If the local insert or the parsing
                                // failed, the status sent is E.
                                if (ServerType == enumServer.Retail)
                                {
                                    UpdateStatusRetail(strMessageID, call_result);
                                }
                                else if (ServerType == enumServer.PharmacyDirect)
                                {
                                    UpdateStatusPharmacyDirect(strMessageID, call_result);
                                }
                            }
                            else
                            {
                                ImportLog.LogWarning(string.Format(CultureInfo.CurrentCulture, "Unable to import message: {0}", strMessageID));
                            }
                        }

                        if (mParent != null)
                        {
                            if (mParent != null)
                            {
                                // Worked example: a parsed refill request raises the event with
                                // success true and the refill type name. A row that fails any step
                                // raises it with false.
                                mParent.FireTransCompleteEvent("Transaction Complete", enumQueueProcessorMessageType.Complete, 0, call_result.ToUpper() == "E" ? false : true, messageTypeName.ToString());
                            }
                        }
                    }//foreach
                }
            }
            else
            {
                ImportLog.LogTrace("Returned 0 row(s).");
            }
        }//private void ProcessMessageQueue

        /// <summary>
        /// Logs an exception through ImportLog and raises a ThreadFailure event on the parent, with
        /// the function name and the message joined by a tab. A null exception returns without
        /// logging or raising anything.
        /// </summary>
        private void CatchHandler(System.Exception eEx, string sFunction)
        {
            string sMessageStatus = string.Empty;

            if (eEx == null)
            {
                sMessageStatus = sFunction + ": No Message";
                return;
            }
            else
            {
                sMessageStatus = sFunction + "\t" + eEx.Message;
            }

            ImportLog.CatchHandler(eEx, sFunction);

            if (mParent != null)
            {
                if (mParent != null)
                {
                    mParent.FireTransCompleteEvent(sMessageStatus, enumQueueProcessorMessageType.ThreadFailure, 0, false, messageTypeName);
                }
            }
        }

        /// <summary>
        /// Looks up drug data by NDC with ng_ss_get_drug_data. Only a single row counts as success
        /// and returns that row's DEA id. No rows or several rows return false, which
        /// ProcessRefillRequest answers with a 900/007 reply.
        /// </summary>
        private bool sp_LookupDrugData(string NDC, out string DEA_ID)
        {
            bool bRet = false;
            DEA_ID = string.Empty;
            try
            {
                ImportLog.LogTrace(String.Format(CultureInfo.CurrentCulture, "Looking up drug data for NDC: {0}", NDC));
                ImportLog.LogTrace(String.Format(CultureInfo.CurrentCulture, "ng_ss_get_drug_data '{0}'", NDC));

                using (ClientDatabaseConnection cdConnection = OpenDBConnection())
                {
                    if (cdConnection != null && cdConnection.IsConnected)
                    {
                        SmartParam paramNDC = new SmartParam("NDC", NDC);
                        using (SmartDataTable sdtDrug = new SmartDataTable("ng_ss_get_drug_data", cdConnection, paramNDC))
                        {
                            ImportLog.LogTrace(String.Format(CultureInfo.CurrentCulture, "{0} row(s) returned.", sdtDrug.Count));

                            if (sdtDrug.Count == 1)
                            {
                                string sDeaId = sdtDrug[0]["dea_id"].ToString();

                                DEA_ID = sDeaId;
                                bRet = true;
                            }
                        }
                    }
                }
            }
            catch (System.Exception eEx)
            {
                bRet = false;
                CatchHandler(eEx, "sp_LookupDrugData");
            }

			ImportLog.LogTrace(string.Format(CultureInfo.CurrentCulture, "sp_LookupDrugData: {0}", bRet));

            return bRet;
        }

        #region scls_pkg.sp_get_pharm
        /// <summary>
        /// Older pharmacy lookup. The first row of ng_ss_get_pharmacy supplies the pharmacy id, and
        /// true means that id is non-empty. Pharmacy_ID is left as passed in when no row comes
        /// back.
        /// </summary>
        private bool sp_LookupPharmacyID(string NCPDP, ref string Pharmacy_ID)
        {
            bool bRet = false;

            try
            {
                ImportLog.LogTrace(String.Format(CultureInfo.CurrentCulture, "Searching for pharmacy for: {0}", NCPDP));
                ImportLog.LogTrace(String.Format(CultureInfo.CurrentCulture, "ng_ss_get_pharmacy '{0}'", NCPDP));
                using (ClientDatabaseConnection cdConnection = OpenDBConnection())
                {
                    if (cdConnection != null && cdConnection.IsConnected)
                    {
                        SmartParam paramNCPDP = new SmartParam("NCPDP", NCPDP);
                        using (SmartDataTable sdtPharmacy = new SmartDataTable("ng_ss_get_pharmacy", cdConnection, paramNCPDP))
                        {
                            ImportLog.LogTrace(String.Format(CultureInfo.CurrentCulture, "{0} row(s) returned.", sdtPharmacy.Count));

                            if (sdtPharmacy.Count > 0)
                            {
                                Pharmacy_ID = sdtPharmacy[0]["pharmacy_id"].ToString();
                                bRet = (Pharmacy_ID.Length > 0);
                            }
                        }
                    }
                }
            }
            catch (System.Exception eEx)
            {
                bRet = false;
                CatchHandler(eEx, "sp_LookupPharmacyID ");
            }

            ImportLog.LogTrace(String.Format(CultureInfo.CurrentCulture, "sp_LookupPharmacyID: {0}", bRet));

            return bRet;
        }

        /// <summary>
        /// Cross-reference pharmacy lookup through the output parameter of ng_erx_get_pharmacy_id.
        /// The output is read as an NGValue string. A null output leaves the result false and
        /// Pharmacy_ID unchanged.
        /// </summary>
        private bool sp_LookupPharmacyIDXref(string NCPDP, ref string Pharmacy_ID)
        {
            bool bRet = false;

            try
            {
                ImportLog.LogTrace(String.Format(CultureInfo.CurrentCulture, "Searching for pharmacy for: {0}", NCPDP));
                ImportLog.LogTrace(String.Format(CultureInfo.CurrentCulture, "ng_erx_get_pharmacy_id '{0}'", NCPDP));
                using (ClientDatabaseConnection cdConnection = OpenDBConnection())
                {
                    if (cdConnection != null && cdConnection.IsConnected)
                    {
                        SmartParam NCPDPParam = new SmartParam("pi_ncpdp", NCPDP);

                        SmartParam PharmacyIDParam = new SmartParam("po_pharmacy_id", Pharmacy_ID, System.Data.ParameterDirection.Output);


                        cdConnection.ExecuteStoredProcedure("ng_erx_get_pharmacy_id",
                            new SmartParam[] { NCPDPParam, PharmacyIDParam });

                        if (PharmacyIDParam.Value != null)
                        {
                            Pharmacy_ID = ((NGValue)PharmacyIDParam.Value).GetString();

                            bRet = (Pharmacy_ID.Length > 0);
                        }
                    }
                }
            }
            catch (System.Exception eEx)
            {
                bRet = false;
                CatchHandler(eEx, "sp_LookupPharmacyIDXref ");
            }

			ImportLog.LogTrace(string.Format(CultureInfo.CurrentCulture, "sp_LookupPharmacyIDXref: {0}", bRet));

            return bRet;
        }
        #endregion

        #region scls_pkg.sp_get_order
        /// <summary>
        /// Finds order rows by order GUID with ng_ss_find_order. When rows come back, it hands out
        /// the whole result DataSet, writes the first row's person id into RefillData.person_id,
        /// and returns whether that id is non-empty. With no rows, DataBaseDS stays as passed and
        /// false is returned.
        /// </summary>
        public bool sp_LookupOrder(string sOrderNumber, ref DataSet DataBaseDS)
        {
            bool bRet = false;

            try
            {
                ImportLog.LogTrace(String.Format(CultureInfo.CurrentCulture, "Searching for Order Number: {0}", sOrderNumber));
                ImportLog.LogTrace(String.Format(CultureInfo.CurrentCulture, "ng_ss_find_order '{0}'", sOrderNumber));

                using (ClientDatabaseConnection cdConnection = OpenDBConnection())
                {
                    if (cdConnection != null && cdConnection.IsConnected)
                    {
                        SmartParam paramOrderNumber = new SmartParam("pi_order_number", sOrderNumber);
                        using (SmartDataTable sdtOrder = new SmartDataTable("ng_ss_find_order", cdConnection, paramOrderNumber))
                        {
                            ImportLog.LogTrace(String.Format(CultureInfo.CurrentCulture, "{0} row(s) returned.", sdtOrder.Count));

                            if (sdtOrder.Count > 0)
                            {
                                DataBaseDS = sdtOrder.DataTable.DataSet;
                                RefillData.person_id = sdtOrder[0]["person_id"].ToString();
                                bRet = (RefillData.person_id.Length > 0);
                            }
                        }
                    }
                }
            }
            catch (System.Exception eEx)
            {
                bRet = false;
                CatchHandler(eEx, "sp_LookupOrder");
            }

            ImportLog.LogTrace(String.Format(CultureInfo.CurrentCulture, "sp_LookupOrder: {0}", bRet));

            return bRet;
        }

        #endregion

        #region scls_pkg.sp_get_patient
        /// <summary>
        /// Passes RefillData.practice_id as the practice for the search; sp_LookupProviderID fills
        /// that value earlier in ProcessRefillRequest.
        /// </summary>
        public bool sp_LookupPatID(string sLastName, string sFirstName, string sMiddleName,
            string sDOB, string sSSN, string sMedicaid, string sMedicare,
            ref DataSet DataBaseDS)
        {
            return sp_LookupPatID(sLastName, sFirstName, sMiddleName, sDOB, sSSN, sMedicaid, sMedicare, RefillData.practice_id, ref DataBaseDS);
        }

        public bool sp_LookupPatID(string sLastName, string sFirstName, string sMiddleName,
            string sDOB, string sSSN, string sMedicaid, string sMedicare, string sPracticeId,
            ref DataSet DataBaseDS)
        {
            bool bRet = false;

            try
            {
                ImportLog.LogTrace(String.Format(CultureInfo.CurrentCulture, "ng_ss_find_patient '{0}', '{1}', '{2}', '{3}', '{4}', '{5}', '{6}', '{7}'",
                    sLastName, sFirstName, sMiddleName, sDOB, sSSN, sMedicaid, sMedicare, sPracticeId));

                using (ClientDatabaseConnection cdConnection = OpenDBConnection())
                {
                    if (cdConnection != null && cdConnection.IsConnected)
                    {
                        SmartParam paramLastName = new SmartParam("LastName", sLastName);
                        SmartParam paramFirstName = new SmartParam("FirstName", sFirstName);
                        SmartParam paramMiddleName = new SmartParam("MiddleName", sMiddleName);
                        SmartParam paramDOB = new SmartParam("DOB", sDOB);
                        SmartParam paramSocial = new SmartParam("Social", sSSN);
                        SmartParam paramMedicaid = new SmartParam("Medicaid", sMedicaid);
                        SmartParam paramMedicare = new SmartParam("Medicare", sMedicare);
                        SmartParam paramPractice = new SmartParam("practice", sPracticeId);

                        //practice level matching support, if practice-id is provided as input
                        if (ProcessorUtility.ValidateVersion(ImportLog, msDatabaseVersion, "5.5.26.1", "practice level find patient"))
                        {
                            using (SmartDataTable sdtPatient = new SmartDataTable("ng_ss_find_patient", cdConnection, paramLastName, paramFirstName,
                                paramMiddleName, paramDOB, paramSocial, paramMedicaid, paramMedicare, paramPractice))
                            {
                                ImportLog.LogTrace(String.Format(CultureInfo.CurrentCulture, "{0} row(s) returned.", sdtPatient.Count));

                                if (sdtPatient.Count == 1)
                                {
                                    RefillData.person_id = sdtPatient[0]["person_id"].ToString();
                                    DataBaseDS = sdtPatient.DataTable.DataSet;
                                }
                            }
                        }
                        else
                        {
                            using (SmartDataTable sdtPatient = new SmartDataTable("ng_ss_find_patient", cdConnection, paramLastName, paramFirstName,
                                paramMiddleName, paramDOB, paramSocial, paramMedicaid, paramMedicare))
                            {
                                ImportLog.LogTrace(String.Format(CultureInfo.CurrentCulture, "{0} row(s) returned.", sdtPatient.Count));

                                if (sdtPatient.Count == 1)
                                {
                                    RefillData.person_id = sdtPatient[0]["person_id"].ToString();
                                    DataBaseDS = sdtPatient.DataTable.DataSet;
                                }
                            }
                        }


                    }
                }

                bRet = (RefillData.person_id.Length > 0);
            }
            catch (System.Exception eEx)
            {
                bRet = false;
                CatchHandler(eEx, "sp_LookupPatID");
            }

            ImportLog.LogTrace(String.Format(CultureInfo.CurrentCulture, "sp_LookupOrder: {0}", bRet));

            return bRet;
        }
        #endregion

        #region scls_pkg.sp_get_provider
        /// <summary>
        /// Finds the provider for an SPI with ng_ss_get_provider_id. Exactly one row fills
        /// provider, enterprise and practice in RefillData and returns true when the provider id is
        /// non-empty. No rows or several rows log a warning and return false.
        /// </summary>
        private bool sp_LookupProviderID(string SPI, ref NG_Refill_Data RefillData)
        {
            bool bRet = false;

            try
            {
                ImportLog.LogTrace(String.Format(CultureInfo.CurrentCulture, "Searching for provider by SPI: {0}", SPI));
                ImportLog.LogTrace(String.Format(CultureInfo.CurrentCulture, "ng_ss_get_provider_id '{0}'", SPI));

                using (ClientDatabaseConnection cdConnection = OpenDBConnection())
                {
                    if (cdConnection != null && cdConnection.IsConnected)
                    {
                        SmartParam paramSPI = new SmartParam("SPI", SPI);
                        using (SmartDataTable sdtProvider = new SmartDataTable("ng_ss_get_provider_id", cdConnection, paramSPI))
                        {
                            ImportLog.LogTrace(String.Format(CultureInfo.CurrentCulture, "{0} row(s) returned.", sdtProvider.Count));

                            if (sdtProvider.Count == 1)
                            {
                                string sProvID = sdtProvider[0]["provider_id"].ToString();
                                string sEntID = sdtProvider[0]["enterprise_id"].ToString();
                                string sPracID = sdtProvider[0]["practice_id"].ToString();

                                // The this. prefix is needed because the ref parameter has the
                                // same name as the field. When called as in ProcessRefillRequest,
                                // both refer to the same object.
                                this.RefillData.provider_id = sProvID;
                                this.RefillData.enterprise_id = sEntID;
                                this.RefillData.practice_id = sPracID;

                                bRet = (sProvID.Length > 0);
                            }
                            else if (sdtProvider.Count > 1)
                            {
                                ImportLog.LogWarning(string.Format(CultureInfo.CurrentCulture, "More than one result returned for the following SPI: {0}", SPI));
                            }
                            else
                            {
                                ImportLog.LogWarning(string.Format(CultureInfo.CurrentCulture, "No results returned for the following SPI: {0}", SPI));
                            }
                        }
                    }
                }
            }
            catch (System.Exception eEx)
            {
                bRet = false;
                CatchHandler(eEx, "sp_LookupProviderID");
            }

			ImportLog.LogTrace(string.Format(CultureInfo.CurrentCulture, "sp_LookupProviderID: {0}", bRet));

            return bRet;
        }
        #endregion

        #region scls_pkg.sp_ins_rest
        /// <summary>
        /// Overload that sends an empty request name, medication and provider.
        /// </summary>
        public bool sp_InsertRefillRequest(string NCPDP, string NDC, string req_amount, string sig,
            string last_fill, string days_supply, string written, string MedNotes, string RefillCount,
            ref string RequestID)
        {
            return sp_InsertRefillRequest(NCPDP, NDC, req_amount, sig, last_fill, days_supply, written,
                MedNotes, RefillCount, ref RequestID, "", "", "");
        }

        public bool sp_InsertRefillRequest(string NCPDP, string NDC, string req_amount, string sig,
            string last_fill, string days_supply, string written, string MedNotes, string RefillCount,
            ref string RequestID, string Req_Name, string Req_Med, string Provider_id)
        {
            bool bRet = false;

            try
            {
                ImportLog.LogTrace(String.Format(CultureInfo.CurrentCulture, "Inserting refill task for message id: {0}", strMessageID));

                using (ClientDatabaseConnection cdConnection = OpenDBConnection())
                {
                    if (cdConnection != null && cdConnection.IsConnected)
                    {
                        SmartParam paramMessageID = new SmartParam("pi_Message_id", strMessageID);
                        SmartParam paramPharmacy = new SmartParam("pi_NCPDP", NCPDP);
                        SmartParam paramNDC = new SmartParam("pi_NDC", NDC);
                        SmartParam paramReqAmt = new SmartParam("pi_req_amt", req_amount);
                        SmartParam paramSig = new SmartParam("pi_sig", sig);
                        SmartParam paramLastFill = new SmartParam("pi_last_fill", last_fill);
                        SmartParam paramTodo = new SmartParam("pi_Workflow_task_id", RefillData.TodoReqID);
                        SmartParam paramDaysSupply = new SmartParam("pi_Days_Supply", days_supply);
                        SmartParam paramWritten = new SmartParam("pi_written_date", written);
                        SmartParam paramMedNotes = new SmartParam("pi_MedNotes", MedNotes);
                        SmartParam paramRefills = new SmartParam("pi_Refills", RefillCount);
                        SmartParam paramRequestID = new SmartParam("po_RequestID", typeof(string), ParameterDirection.Output);
                        SmartParam paramReqName = new SmartParam("pi_rx_req_name", Req_Name);
                        SmartParam paramReqMed = new SmartParam("pi_req_med", Req_Med);
                        SmartParam paramProvider = new SmartParam("pi_provider", Provider_id);

                        cdConnection.ExecuteStoredProcedure("ng_ss_insert_refill_request",
                            new SmartParam[] {	paramMessageID,
												paramPharmacy,
                                    paramNDC,
                                    paramReqAmt,
                                    paramSig,
                                    paramLastFill,
                                    paramTodo,
                                    paramDaysSupply,
                                    paramWritten,
                                    paramMedNotes,
                                    paramRefills,
                                    paramRequestID,
                                    paramReqName,
                                    paramReqMed,
                                    paramProvider
											});

                        RequestID = paramRequestID.Value.ToString();

                        bRet = (RequestID.Length > 0);
                    }
                }
            }
            catch (System.Exception eEx)
            {
                CatchHandler(eEx, "sp_InsertRefillRequest");
                bRet = false;
            }
            finally
            {
                ImportLog.LogTrace(String.Format(CultureInfo.CurrentCulture, "sp_InsertRefillRequest: {0}", bRet));
            }

            return bRet;
        }
        #endregion

        #region new todo rx
        /// <summary>
        /// Creates an unmatched refill to-do with ng_ss_add_refill_todo_item and returns whether
        /// the output task id is non-empty.
        /// </summary>
        public bool sp_CreateUnmatchedTodoRefill(string sEnterprise, string sPractice, string sEncounter, string provider_id, string ndc, string drug_description)
        {
            bool bRet = false;
            string TaskID = string.Empty;

            try
            {
                ImportLog.LogTrace(String.Format(CultureInfo.CurrentCulture, "Creating unmatched refill to-do task for provider id: {0}", provider_id));

                using (ClientDatabaseConnection cdConnection = OpenDBConnection())
                {
                    if (cdConnection != null && cdConnection.IsConnected)
                    {
                        SmartParam paramEnterprise = new SmartParam("pi_enterprise_id", sEnterprise);
                        SmartParam paramPractice = new SmartParam("pi_practice_id", sPractice);
                        SmartParam paramProvider = new SmartParam("pi_provider_id", provider_id);
                        SmartParam paramNDC = new SmartParam("pi_NDC", ndc);
                        SmartParam paramDrugDescription = new SmartParam("pi_drug_description", drug_description);
                        SmartParam paramTaskID = new SmartParam("po_task_id", typeof(string), ParameterDirection.Output);

                        cdConnection.ExecuteStoredProcedure("ng_ss_add_refill_todo_item",
                            new SmartParam[] {	paramEnterprise, 
												paramPractice, 
                                                paramProvider,
                                                paramNDC,
                                                paramDrugDescription,
                                                paramTaskID
											});

                        TaskID = paramTaskID.Value.ToString();
                        bRet = (TaskID.Length > 0);
                    }
                }
            }
            catch (System.Exception eEx)
            {
                CatchHandler(eEx, "sp_CreateUserTodoRefill");
                bRet = false;
            }

			ImportLog.LogTrace(string.Format(CultureInfo.CurrentCulture, "sp_CreateUserTodoRefill: {0}", bRet));

            return bRet;
        }
        #endregion

        /// <summary>
        /// Older insert of a downloaded pharmacy row through ng_ss_add_pharmacy. Each value is
        /// trimmed, and pharmacy_model is sent empty when the row has no such column. Pharmacy_ID
        /// is cleared first and then receives the procedure's output id; true means that id is
        /// non-empty.
        /// </summary>
        public bool sp_AddPharmacy(DataRow dr, ref string Pharmacy_ID)
        {
            bool bRet = false;

            try
            {
                Pharmacy_ID = string.Empty;

                string sNCPDPID = dr["ncpdp_id"].ToString().Trim();
                string sName = dr["name"].ToString().Trim();
                string sAddr1 = dr["address_line_1"].ToString().Trim();
                string sAddr2 = dr["address_line_2"].ToString().Trim();
                string sCity = dr["city"].ToString().Trim();
                string sState = dr["state"].ToString().Trim();
                string sZip = dr["zip"].ToString().Trim();
                string sPhone1 = dr["phone"].ToString().Trim();
                string sFax = dr["fax"].ToString().Trim();
                string sLevel = dr["service_level"].ToString().Trim();
                string sStore = dr["store_number"].ToString().Trim();
                string sPartner = dr["surescripts_partner_account"].ToString().Trim();
                string sEnroll = dr["surescripts_enroll_date"].ToString().Trim();
                string sUnenroll = dr["surescripts_unenroll_date"].ToString().Trim();
                string pharmacyModel = string.Empty;
                if (dr.Table.Columns.Contains("pharmacy_model"))
                {
                    pharmacyModel = dr["pharmacy_model"].ToString().Trim();
                }

				ImportLog.LogTrace(string.Format(CultureInfo.CurrentCulture, "Adding newly downloaded pharmacy: {0}", sNCPDPID));
                using (ClientDatabaseConnection cdConnection = OpenDBConnection())
                {
                    if (cdConnection != null && cdConnection.IsConnected)
                    {

                        SmartParam PharmacyParam = new SmartParam("po_Pharmacy_id", DBCommand.DbDataTypes.CHAR, ParameterDirection.Output);
                        SmartParam paramName = new SmartParam("pi_name", sName);
                        SmartParam paramNCPDPID = new SmartParam("pi_ncpdp_id", sNCPDPID);
                        SmartParam paramAddr1 = new SmartParam("pi_address_line_1", sAddr1);
                        SmartParam paramAddr2 = new SmartParam("pi_address_line_2", sAddr2);
                        SmartParam paramCity = new SmartParam("pi_city", sCity);
                        SmartParam paramState = new SmartParam("pi_state", sState);
                        SmartParam paramZip = new SmartParam("pi_zip", sZip);
                        SmartParam paramPhone = new SmartParam("pi_phone", sPhone1);
                        SmartParam paramFax = new SmartParam("pi_fax", sFax);
                        SmartParam paramLevel = new SmartParam("pi_service_lvl", sLevel);
                        SmartParam paramStore = new SmartParam("pi_store_num", sStore);
                        SmartParam paramPartner = new SmartParam("pi_ss_partner_acct", sPartner);
                        SmartParam paramEnroll = new SmartParam("pi_enroll_dt", sEnroll);
                        SmartParam paramUnenroll = new SmartParam("pi_unenroll_dt", sUnenroll);
                        SmartParam paramPharmacyModel = new SmartParam("pi_pharmacy_model", pharmacyModel);

                        cdConnection.ExecuteStoredProcedure("ng_ss_add_pharmacy",
                            new SmartParam[] {	PharmacyParam, 
												paramName, 
                                                paramNCPDPID, 
                                                paramAddr1,
                                                paramAddr2, 
                                                paramCity, 
                                                paramState, 
                                                paramZip,
                                                paramPhone, 
                                                paramFax, 
                                                paramLevel, 
                                                paramStore, 
                                                paramPartner, 
                                                paramEnroll, 
                                                paramUnenroll,
                                                paramPharmacyModel
											});

                        Pharmacy_ID = PharmacyParam.Value.ToString();

                        ImportLog.LogInfo(string.Format(CultureInfo.CurrentCulture, "Added new pharmacy id {0}", Pharmacy_ID));

                        bRet = (Pharmacy_ID.Length > 0);
                    }
                }
            }
            catch (System.Exception eEx)
            {
                bRet = false;
                CatchHandler(eEx, "sp_AddPharmacy");
            }

			ImportLog.LogTrace(string.Format(CultureInfo.CurrentCulture, "sp_AddPharmacy: {0}", bRet));

            return bRet;
        }

        #region scls_pkg.sp_ins_rest
        public bool sp_CreateRefillItem(ref RxRefillRequest rReq, string strMedicationDescription, string strReqPatName, string SPINbr, enumMessageSchema Schema, bool MatchedViaPON)
        {
            bool bRet = false;
            string sLF = string.Empty, sDF = string.Empty;
            string sRfs = string.Empty;
            string sRfs2 = string.Empty;
            List<SmartParam> lstParamsToken = new List<SmartParam>();
            SmartParam paramTaskID = null;

            try
            {
                ImportLog.LogTrace(string.Format(CultureInfo.CurrentCulture, "Creating refill request item for: {0}", SPINbr));

                // Worked example: a last fill date left at the default sends an empty
                // pi_last_fill, while a real date is formatted for the message schema.
                if (rReq.MedicationPrescribed.LastFillDate != Erx.Utility.DefaultDate())
                {
                    sLF = Utility.FormatDate(rReq.MedicationPrescribed.LastFillDate, Schema);
                }
                if (rReq.MedicationPrescribed.WrittenDate != Erx.Utility.DefaultDate())
                {
                    sDF = Utility.FormatDate(rReq.MedicationPrescribed.WrittenDate, Schema);
                }

                string sThis = string.Empty;

                if (rReq.MedicationDispensed.LastFillDate != Erx.Utility.DefaultDate())
                {
                    sThis = Erx.Utility.FormatDate(rReq.MedicationDispensed.LastFillDate, Schema);
                }

                string sDispensedWriteDate = string.Empty;
                if (rReq.MedicationDispensed.WrittenDate != Erx.Utility.DefaultDate())
                {
                    sDispensedWriteDate = Erx.Utility.FormatDate(rReq.MedicationDispensed.WrittenDate, Schema);
                }

                paramTaskID = new SmartParam("po_task_id", typeof(string), ParameterDirection.Output);

                using (ClientDatabaseConnection cdConnection = OpenDBConnection())
                {
                    if (cdConnection != null)
                    {
                        if (cdConnection.IsConnected)
                        {
                            // Parameters follow the order of the trailing numbering comments, with
                            // po_task_id fourth in the list.
                            lstParamsToken.Add(new SmartParam("pi_message_id", strMessageID));//  1. PI_MESSAGE_ID
                            lstParamsToken.Add(new SmartParam("pi_provider_id", RefillData.provider_id));//  2. PI_PROVIDER_ID
                            lstParamsToken.Add(new SmartParam("pi_ncpdp_id", RefillData.NCPDPID));//  3. PI_NCPDP_ID
                            lstParamsToken.Add(paramTaskID);//  4. po_task_id
                            lstParamsToken.Add(new SmartParam("pi_NDC", RefillData.ndc_id));//  5. PI_NDC
                            lstParamsToken.Add(new SmartParam("pi_req_medication", strMedicationDescription));//  6. PI_REQ_MEDICATION
                            // A GUID in hyphenated text form is 36 characters long. Any other
                            // person id, including an empty one, is sent as a typed string
                            // parameter with no value given.
                            if (RefillData.person_id.Length == 36)
                            {
                                lstParamsToken.Add(new SmartParam("pi_person_id", RefillData.person_id));//  6. PI_PERSON_ID
                            }
                            else
                            {
                                lstParamsToken.Add(new SmartParam("pi_person_id", typeof(string), ParameterDirection.Input));//  6. PI_PERSON_ID
                            }

                            lstParamsToken.Add(new SmartParam("pi_req_pat_name", strReqPatName));//  7. PI_REQ_PAT_NAME
                            lstParamsToken.Add(new SmartParam("pi_med_sig", ((NewRxRequest)rReq).MedicationPrescribed.Directions.ToString()));//  9. PI_MED_SIG
                            lstParamsToken.Add(new SmartParam("pi_req_amt", ((NewRxRequest)rReq).MedicationPrescribed.Quantity.Value));// 10. PI_REQ_AMT
                            lstParamsToken.Add(new SmartParam("pi_last_fill", sLF));// 11. PI_LAST_FILL
                            lstParamsToken.Add(new SmartParam("pi_days_supply", ((NewRxRequest)rReq).MedicationPrescribed.DaysSupplied.ToString()));// 12. PI_DAYS_SUPPLY
                            lstParamsToken.Add(new SmartParam("pi_written_date", sDF));// 13. PI_WRITTEN_DATE
                            lstParamsToken.Add(new SmartParam("pi_med_notes", ((NewRxRequest)rReq).MedicationPrescribed.Note.ToString()));// 14. PI_MED_NOTES

                            // Worked example: PRN refills send "PRN", and a quantity of "3" sends
                            // "3". The dispensed refills follow the same rule.
                            if (((NewRxRequest)rReq).MedicationPrescribed.Refills.RefillType == enumSureScriptRefillType.PRN)
                            {
                                sRfs = "PRN";
                            }
                            else
                            {
                                sRfs = ((NewRxRequest)rReq).MedicationPrescribed.Refills.Quantity.ToString();
                            }

                            if (rReq.MedicationDispensed.Refills.RefillType == enumSureScriptRefillType.PRN)
                            {
                                sRfs2 = "PRN";
                            }
                            else
                            {
                                sRfs2 = rReq.MedicationDispensed.Refills.Quantity.ToString();
                            }

                            lstParamsToken.Add(new SmartParam("pi_refills", sRfs));// 15. PI_REFILLS
                            lstParamsToken.Add(new SmartParam("pi_spi_nbr", SPINbr));

                            // Values carried over from NewRx and stored in MedicationDispensed

                            if (ProcessorUtility.ValidateVersion(ImportLog, msDatabaseVersion, "5.7.1.15", "adding dispense values to refills"))
                            {
                                lstParamsToken.Add(new SmartParam("pi_notes_to_pharmacy", ((NewRxRequest)rReq).MedicationPrescribed.Note));
                                lstParamsToken.Add(new SmartParam("pi_dispensed_med_name", rReq.MedicationDispensed.DrugDescription));
                                lstParamsToken.Add(new SmartParam("pi_dispensed_med_sig", rReq.MedicationDispensed.Directions));
                                lstParamsToken.Add(new SmartParam("pi_dispensed_med_quantity", rReq.MedicationDispensed.Quantity.Value));
                                lstParamsToken.Add(new SmartParam("pi_dispensed_med_ndc_id", rReq.MedicationDispensed.DrugCoded.ProductCode));
                                lstParamsToken.Add(new SmartParam("pi_dispensed_med_notes", rReq.MedicationDispensed.Note));
                                lstParamsToken.Add(new SmartParam("pi_dispensed_med_refills", sRfs2));
                                lstParamsToken.Add(new SmartParam("pi_dispensed_med_substitutions", rReq.MedicationDispensed.SubstitutionAllowed ? "Y" : "N"));
                                lstParamsToken.Add(new SmartParam("pi_dispensed_med_date_written", sDispensedWriteDate));
                                lstParamsToken.Add(new SmartParam("pi_dispensed_med_dea", string.Empty));
                                lstParamsToken.Add(new SmartParam("pi_requested_med_substitutions", ((NewRxRequest)rReq).MedicationPrescribed.SubstitutionAllowed ? "Y" : "N"));
                            }

                            // RcmService 5.8.0.51
                            if (ProcessorUtility.ValidateVersion(ImportLog, msDatabaseVersion, "5.8.0.51", "adding unit codes"))
                            {
                                lstParamsToken.Add(new SmartParam("pi_requested_unit_code", ((NewRxRequest)rReq).MedicationPrescribed.Quantity.PotencyUnitCode));
                                lstParamsToken.Add(new SmartParam("pi_dispensed_unit_code", rReq.MedicationDispensed.Quantity.PotencyUnitCode));
                                lstParamsToken.Add(new SmartParam("pi_matched_via_pon", MatchedViaPON ? "Y" : "N"));
                            }

                            cdConnection.ExecuteStoredProcedure("ng_ss_add_refill_item", lstParamsToken.ToArray());

                            bRet = !string.IsNullOrEmpty(paramTaskID.Value.ToString());
                        }
                    }
                }
            }
            catch (System.Exception eEx)
            {
                CatchHandler(eEx, "sp_CreateRefillItem");
                bRet = false;
            }

			ImportLog.LogTrace(string.Format(CultureInfo.CurrentCulture, "sp_CreateRefillItem: {0}", bRet));

            return bRet;
        }
        #endregion
        #region Code to handle creation of headers

        /// <summary>
        /// Builds the routing header for a reply to fromHeader. To and From are swapped, the login
        /// and password are copied, authentication is off, and the reply relates to the incoming
        /// message id and is stamped with the local time. Worked example: a request from pharmacy P
        /// to provider S yields a header from S to P. The newrx030, refill030, approved003 and
        /// denied003 schemas get the Dispenser and SS mail types; other schemas get SPI and
        /// NcpDpId.
        /// </summary>
        public Erx.Data.RoutingInfo CreateHeader(Erx.Data.RoutingInfo fromHeader, String MessageID, enumMessageSchema Schema)
        {
            Erx.Data.RoutingInfo toHeader = new GalraNo.Erx.Data.RoutingInfo();
            toHeader.To = fromHeader.From;
            toHeader.From = fromHeader.To;
            toHeader.AuthenticateInd = false;
            toHeader.Password = fromHeader.Password;
            toHeader.LoginID = fromHeader.LoginID;
            toHeader.RelatesToMessageID = fromHeader.MessageID;
            toHeader.MessageID = MessageID;
            toHeader.SentTime = DateTime.Now;

            switch (Schema)
            {
                case enumMessageSchema.newrx030:
                case enumMessageSchema.refill030:
                case enumMessageSchema.approved003:
                case enumMessageSchema.denied003:
                    toHeader.ToMailType = enumERxMailType.Dispenser;
                    toHeader.FromMailType = enumERxMailType.SS;
                    break;
                case enumMessageSchema.approvecb:
                default:
                    toHeader.ToMailType = enumERxMailType.SPI;
                    toHeader.FromMailType = enumERxMailType.NcpDpId;
                    break;
            }

            return toHeader;
        }

        #endregion

        /// <summary>
        /// Opens a new connection on m_dsn on each call. Callers wrap it in using so it is disposed
        /// when their work ends.
        /// </summary>
        private ClientDatabaseConnection OpenDBConnection()
        {
            return ProcessorUtility.OpenDBConnection(m_dsn, "SureScripts Import Queue", mbEnableLogFile);
        }

        #region Code to handle fill creation
        /// <summary>
        /// Records a fill notice against the original order through ng_erx_add_rxfill_item. The
        /// approval note picks the operation: picked-up spellings give U, delivered spellings give
        /// D, file-only spellings give O, and anything else gives E. A non-empty po_output is sent
        /// back as a 602/007 error reply carrying that text, and false is returned. An exception
        /// sends a 602/007 "Unexpected error." reply. The reply id is created up front so both
        /// paths share it.
        /// </summary>
        public bool sp_CreateFillItem(RxFillRequest rReq, enumMessageSchema Schema)
        {
            bool bRet = false;
            string workListID = string.Empty;
            string sErrText2 = string.Empty;

            string sMessageID = System.Guid.NewGuid().ToString();

            try
            {
                string op = string.Empty;

                ImportLog.LogTrace(String.Format(CultureInfo.CurrentCulture, "Creating fill request item for: {0}", rReq.Header.PrescriberOrderNumber));

                // Worked example: the note "picked-up" uppercases to "PICKED-UP" and gives U,
                // while an empty note gives E.
                switch (rReq.ApprovalStatus.Note.ToUpper())
                {
                    case "PICKEDUP":
                    case "PICKED-UP":
                    case "PICKED UP":
                        op = "U";
                        break;
                    case "DELIEVERED":
                    case "DELIVERED":
                        op = "D";
                        break;
                    case "FILEONLY":
                    case "FILE-ONLY":
                    case "FILE ONLY":
                        op = "O";
                        break;
                    default:
                        op = "E";
                        break;
                }

                using (ClientDatabaseConnection cdConnection = OpenDBConnection())
                {
                    if (cdConnection != null && cdConnection.IsConnected)
                    {
                        // The order number goes through Utility.ToGuid, and the store number is
                        // the pharmacy's NCPDPID-typed id.
                        SmartParam paramOrderNumber = new SmartParam("pi_order_number", Utility.ToGuid(rReq.Header.PrescriberOrderNumber));
                        SmartParam paramDrugDescription = new SmartParam("pi_req_medication", rReq.MedicationPrescribed.DrugDescription);
                        SmartParam paramNCPDP = new SmartParam("pi_store_number", Utility.GetID(rReq.Pharmacy.PharmacyIDs, enumSureScriptsIDType.NCPDPID));

                        SmartParam paramOperation = new SmartParam("pi_operation", op);
                        SmartParam paramMessageID = new SmartParam("po_task_id", typeof(string), ParameterDirection.Output);
                        SmartParam paramOutput = new SmartParam("po_output", typeof(string), ParameterDirection.Output);

                        // The optional refills-left value is the prescribed quantity.
                        if (mbUseLeonRefillRemaining)
                        {
                            SmartParam paramRefillRemaining = new SmartParam("pi_refills_left", rReq.MedicationPrescribed.Quantity.Value);

                            cdConnection.ExecuteStoredProcedure("ng_erx_add_rxfill_item",
                                paramOrderNumber,
                                paramDrugDescription,
                                paramNCPDP,
                                paramOperation,
                                paramMessageID,
                                paramOutput,
                                paramRefillRemaining);
                        }
                        else
                        {
                            cdConnection.ExecuteStoredProcedure("ng_erx_add_rxfill_item",
                                paramOrderNumber,
                                paramDrugDescription,
                                paramNCPDP,
                                paramOperation,
                                paramMessageID,
                                paramOutput);
                        }


                        // Any text in po_output counts as a failure reported by the procedure.
                        if (!string.IsNullOrEmpty(paramOutput.Value.ToString()))
                        {
                            CommunicationMessage messageOut = new CommunicationMessage();

                            messageOut.Header = CreateHeader(rReq.Header, sMessageID, Schema);

                            messageOut.Code = "602";
                            messageOut.DescriptionCode = "007";
                            messageOut.Description = paramOutput.Value.ToString();

                            if (CreateErrorMessage(messageOut, out sErrText2, Schema))
                            {
                                if (sErrText2.Length > 0)
                                {
                                    AddToHistoryTable(sMessageID, sErrText2, Schema, false);
                                    WriteErrorMessage(sErrText2, sMessageID);
                                }
                            }
                        }
                        else
                        {
                            bRet = true;
                        }
                    }
                }
            }
            catch (System.Exception eEx)
            {
                // An exception still produces a reply to the pharmacy before it is logged, so the
                // sender is answered either way.
                CommunicationMessage messageOut = new CommunicationMessage();

                messageOut.Header = CreateHeader(rReq.Header, sMessageID, Schema);

                messageOut.Code = "602";
                messageOut.DescriptionCode = "007";
                messageOut.Description = "Unexpected error.";

                if (CreateErrorMessage(messageOut, out sErrText2, Schema))
                {
                    if (sErrText2.Length > 0)
                    {
                        AddToHistoryTable(sMessageID, sErrText2, Schema, false);
                        WriteErrorMessage(sErrText2, sMessageID);
                    }
                }

                CatchHandler(eEx, "sp_CreateFillItem");

                bRet = false;
            }

            ImportLog.LogTrace(String.Format(CultureInfo.CurrentCulture, "sp_CreateFillItem: {0}", bRet));
            return bRet;
        }
        #endregion

        #region Inherited

        /// <summary>
        /// Disposes only the log; database connections and web service objects are opened and
        /// disposed per call.
        /// </summary>
        public void Dispose()
        {
            if(ImportLog != null)
            {
                ImportLog.Dispose();
            }
        }
        #endregion

        /// <summary>
        /// This function will allow us to store messages to the message history table
        /// for auditing and reviewing messages that do not get filtered down to
        /// the legacy service.
        /// </summary>
        /// <param name="FreeStandingErrorInd">This is to say that an error should be logged in the erx_error_log table
        /// </param>
        private bool AddToHistoryTable(string MessageID, string RequestText, enumMessageSchema Schema, bool FreeStandingErrorInd)
        {
            bool bRet = false;
            string ProvID = string.Empty;
            string PatID = string.Empty;
            string PharmID = string.Empty;
            string EntID = string.Empty;
            string PracID = string.Empty;

			ImportLog.LogTrace(string.Format(CultureInfo.CurrentCulture, "Inserting message with id: {0} into history table.", MessageID));

            try
            {
                if (ProcessorUtility.ValidateVersion(ImportLog, msDatabaseVersion, "5.5.24.1", "add to history table"))
                {
                    string PatMedID = string.Empty;
                    string ProvKey = string.Empty, PharmKey = string.Empty;
                    string ToID = string.Empty, FromID = string.Empty;
                    MessageIdentifier _oMessageIdentifier = new MessageIdentifier(RequestText);
                    ToID = _oMessageIdentifier.GetMessageHeaderValue("To", Schema);
                    FromID = _oMessageIdentifier.GetMessageHeaderValue("From", Schema);

                    // approved003 headers carry no labels, so the longer of From and To is taken
                    // as the provider key. Worked example: a 10-character From and a 7-character
                    // To make From the provider, and equal lengths make To the provider.
                    if (Schema == enumMessageSchema.approved003)
                    {
                        if (FromID.Length > ToID.Length)
                        {
                            ProvKey = FromID;
                            PharmKey = ToID;
                        }
                        else
                        {
                            ProvKey = ToID;
                            PharmKey = FromID;
                        }
                    }
                    else if (Schema == enumMessageSchema.newrx030 || Schema == enumMessageSchema.refill030)
                    {
                        // In newrx030 and refill030 messages, a 36-character id marks the provider
                        // side, so the other header is the pharmacy key. ProvKey stays empty, and
                        // no provider lookup runs.
                        if (ToID.Length == 36)
                        {
                            PharmKey = FromID;
                        }
                        else if (FromID.Length == 36)
                        {
                            PharmKey = ToID;
                        }
                    }
                    else
                    {
                        // Older schemas are told apart by substring: spi or npi on one side and
                        // ncpdp on the other set the direction, and GetIDFromEMail extracts the
                        // ids. With no such match, From is treated as the provider.
                        if (ToID.Contains("spi") && FromID.Contains("ncpdp"))
                        {
                            ProvKey = Utility.GetIDFromEMail(ToID);
                            PharmKey = Utility.GetIDFromEMail(FromID);
                        }
                        else if (ToID.Contains("npi") && FromID.Contains("ncpdp"))
                        {
                            ProvKey = Utility.GetIDFromEMail(ToID);
                            PharmKey = Utility.GetIDFromEMail(FromID);
                        }
                        else if (FromID.Contains("spi") && ToID.Contains("ncpdp"))
                        {
                            ProvKey = Utility.GetIDFromEMail(FromID);
                            PharmKey = Utility.GetIDFromEMail(ToID);
                        }
                        else if (FromID.Contains("npi") && ToID.Contains("ncpdp"))
                        {
                            ProvKey = Utility.GetIDFromEMail(FromID);
                            PharmKey = Utility.GetIDFromEMail(ToID);
                        }
                        else
                        {
                            ProvKey = Utility.GetIDFromEMail(FromID);
                            PharmKey = Utility.GetIDFromEMail(ToID);
                        }
                    }

                    //Lookup Pharmacy ID
                    using (ClientDatabaseConnection cdConnection = OpenDBConnection())
                    {
                        // A pharmacy key that is not found leaves PharmID empty rather than
                        // failing the insert.
                        if (cdConnection != null && cdConnection.IsConnected)
                        {
                            PharmID = string.Empty;

                            if (!LookupPharmacyID(PharmKey, ref PharmID))
                            {
                                PharmID = string.Empty;
                            }
                        }
                    }

                    //Lookup Provider's Enterprise & Practice
                    if (!string.IsNullOrEmpty(ProvKey))
                    {
                        // Provider, enterprise and practice come from the first erx_provider_mstr
                        // row whose spi_nbr equals the key.
                        using (ClientDatabaseConnection cdConnection = OpenDBConnection())
                        {
                            if (cdConnection != null && cdConnection.IsConnected)
                            {
                                using (SmartDataTable sdtProvider = new SmartDataTable("SELECT provider_id, enterprise_id, practice_id FROM erx_provider_mstr WHERE spi_nbr = p1",
                                                            cdConnection, new SmartParam("p1", ProvKey)))
                                {
                                    if (sdtProvider.Count > 0)
                                    {
                                        ProvID = sdtProvider[0]["provider_id"].GetString();
                                        EntID = sdtProvider[0]["enterprise_id"].GetString();
                                        PracID = sdtProvider[0]["practice_id"].GetString();
                                    }
                                }
                            }
                        }
                    }

                    //Lookup person id if this is a refill request
                    if (_oMessageIdentifier.GetMessageType() == enumMessageType.RefillRequest)
                    {
                        // For refill requests, the prescriber order number as a GUID is the
                        // patient medication id. When it parses as a GUID, its person_id in
                        // patient_medication becomes the history person.
                        RxRefillRequestReader datamsg = new RxRefillRequestReader(Schema);
                        RxRefillRequest rrefillmsg = datamsg.GetRxRefillRequestReader(RequestText);

                        PatMedID = Erx.Utility.ToGuid(rrefillmsg.Header.PrescriberOrderNumber);

                        if (!string.IsNullOrEmpty(PatMedID))
                        {
                            Guid OrderID = Guid.Empty;

                            if (Erx.Utility.IsGuid(PatMedID, ref OrderID))
                            {
                                using (ClientDatabaseConnection cdConnection = OpenDBConnection())
                                {
                                    if (cdConnection != null && cdConnection.IsConnected)
                                    {
                                        using (SmartDataTable sdtPatMed = new SmartDataTable("SELECT person_id FROM patient_medication WHERE uniq_id = p1",
                                                                    cdConnection, new SmartParam("p1", PatMedID)))
                                        {
                                            if (sdtPatMed.Count > 0)
                                            {
                                                ImportLog.LogTrace("Found person_id, enterprise_id and practice_id for refill request.");
                                                PatID = sdtPatMed[0]["person_id"].GetString();
                                            }
                                        }//patient_medication
                                    }//
                                }//using
                            }//if
                        }//if
                    }

                    using (ClientDatabaseConnection cdConnection = OpenDBConnection())
                    {
                        if (cdConnection != null && cdConnection.IsConnected)
                        {
                            // The insert and its result come from Utility.AddToHistoryTable, which
                            // gets this message's raw text and id.
                            bRet = Utility.AddToHistoryTable(Erx.Enrollment.enumEnrollmentType.Message, RequestText, MessageID, miUserID.ToString(),
                                PharmID, ProvID, PatID, PatMedID, EntID, PracID, -1, FreeStandingErrorInd, cdConnection);
                        }
                    }

                }
            }
            catch (System.Exception eEx)
            {
                CatchHandler(eEx, "AddToHistoryTable()");
            }

            return bRet;
        }

        private void UpdateHistoryTable(string MessageID, string PersonID, string MedicationID)
        {
            try
            {
                using (ClientDatabaseConnection cdConnection = OpenDBConnection())
                {
                    if ((cdConnection != null) && (cdConnection.IsConnected))
                    {
                        if (ProcessorUtility.ValidateVersion(ImportLog, msDatabaseVersion, "5.5.24.1", "update person_id in history table"))
                        {
                            Guid PatID = Guid.Empty;
                            Guid MedID = Guid.Empty;

                            Erx.Utility.IsGuid(PersonID, ref PatID);
                            Erx.Utility.IsGuid(MedicationID, ref MedID);

                            cdConnection.ExecuteNonQuery("UPDATE erx_message_history SET person_id = p2, medication_id = p3 WHERE message_id = p1",
                                new SmartParam("p1", MessageID),
                                new SmartParam("p2", PatID),
                                new SmartParam("p3", MedID));
                        }
                    }
                }
            }
            catch (System.Exception eEx)
            {
                CatchHandler(eEx, "UpdateHistoryTable()");
            }
        }
        #endregion
    }
}
