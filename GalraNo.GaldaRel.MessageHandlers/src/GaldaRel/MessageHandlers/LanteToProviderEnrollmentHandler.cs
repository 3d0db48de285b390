/*
 * Handles the client side of a mail-order provider enrollment exchange. PreProcessClientMessage
 * copies the message XML into msOriginalXmlMessage. PostProcessClientMessage must run after it: it
 * parses that XML back into a provider update request and uses its header message ID to load the
 * matching erx_message_history row. It then classifies the received response, writes history, and
 * for an accepted update response sets or backdates the provider's enrollment date in
 * erx_provider_mstr. Failures in these steps go through CatchHandler, which reports and logs them,
 * so base post-processing still runs.
 */
using System;
using System.IO;
using System.Text;
using System.Data;
using GalraNo.GaldaRel.Data;
using System.Web;
using System.Security.Cryptography;
using System.ComponentModel;
using GalraNo.GaldaRel.Data.Converters;
using GalraNo.GaldaRel.Contracts.UserService;
using GalraNo.GaldaRel.Attributes;
using GalraNo.GaldaRel.Core;
using GalraNo.GaldaRel.Common;
using System.Collections.Generic;

using Erx = GalraNo.Erx;

namespace GalraNo.GaldaRel.MessageHandlers
{
    [MessageProcessorClass("RXPRVERL", "A008110D-5C45-4753-A286-0C88DAD7526A", "Mail-Order Provider Enrollment", "Mail-Order Provider Enrollmen", true)]
    [MessageProcessorClassCategory(MessageProcessorProductCategory.eRx)]
    public  partial class LanteToProviderEnrollmentHandler : GalraNo.GaldaRel.Messages.MessageProcessorBase<NGWebObject>
    {
        public LanteToProviderEnrollmentHandler(ref GalraNo.GaldaRel.Messages.iQueueProcessorConfig cfg, ref GalraNo.GaldaRel.Messages.iGaldaRelMessage msg, bool isPartOfBulkMessage)
            : base(ref cfg, ref msg, isPartOfBulkMessage, "Mail-Order Provider Enrollment")
        {
            // Stays empty until PreProcessClientMessage copies the message XML in. If
            // PostProcessClientMessage runs without that step, it parses an empty string.
            msOriginalXmlMessage = string.Empty;
        }

        /// <summary>
        /// Parses the stored request, looks up its history row, and classifies success_msg by
        /// message type. It updates history or the enrollment date and raises an error task when
        /// needed. Its return value is always the base implementation's result.
        /// </summary>
        public override bool PostProcessClientMessage(ClientDatabaseConnection cdb, bool WasTransSuccessful, string success_msg)
        {
            string sProviderID = string.Empty;
            string sPracticeID = string.Empty;
            string sEnterpriseID = string.Empty;
            string sUserID = string.Empty;
            string sDescription = string.Empty;
            string sMessageID = string.Empty;
            string sRequestMessage = string.Empty;
            string sMessageText = string.Empty;
            bool bError = false;

            GalraNo.Erx.LanteToProviderUpdateRequest oResponse = null;
            
            try
            {
                GalraNo.Erx.enumMessageType msgType = GalraNo.Erx.enumMessageType.Undefined;

                // With no response text, msgType stays Undefined. The switch below then matches no
                // case, and the description reads "succeeded".
                if ((!string.IsNullOrEmpty(success_msg)))
                {
                    GalraNo.Erx.MessageIdentifier _identifier = new GalraNo.Erx.MessageIdentifier(success_msg);
                    msgType = _identifier.GetMessageType();
                }

                GalraNo.Erx.Data.LanteToProviderUpdateReader requestReader = new GalraNo.Erx.Data.LanteToProviderUpdateReader();
                // Parsed from the stored XML, not from the response. If parsing yields nothing,
                // the header access below throws and control jumps to the outer catch.
                oResponse = requestReader.GetLanteToProviderUpdateRequest(msOriginalXmlMessage);

                // The same ToGuid conversion of the header ID is used for the history lookup, both
                // history writes and the error task, so they all key on one value.
                sMessageID = Erx.Utility.ToGuid(oResponse.Header.MessageID);
                // Fills the five values by reference. If the lookup fails, they keep their empty
                // defaults and later updates run with empty IDs.
                GetMessageDetails(cdb, sMessageID, ref sUserID, ref sProviderID, ref sEnterpriseID, ref sPracticeID, ref sMessageText);

                // Example: prescriber "Ann Lee" with an error response gives "Enrollment for Ann
                // Lee failed."; any other type gives "... succeeded.".
                sDescription = string.Format("Enrollment for {0} {1} {2}.", oResponse.Prescriber.Name.FirstName, oResponse.Prescriber.Name.LastName, (msgType == GalraNo.Erx.enumMessageType.LanteToProviderUpdateError ? "failed" : "succeeded"));

                // Update history Table
                Erx.Utility.UpdateHistoryTable(success_msg, msgType, Erx.Utility.ToGuid(oResponse.Header.MessageID), sUserID, false, cdb);

                // If message is a error message, send a task
                switch (msgType)
                {
                    // All three response types share the communication-message parsing below, but
                    // only the error and plain update response types act on it.
                    case GalraNo.Erx.enumMessageType.LanteToProviderUpdateError:
                    case GalraNo.Erx.enumMessageType.LanteToProviderUpdateRequestResponse:
                    case GalraNo.Erx.enumMessageType.LanteToProviderUpdateResponse:
                        // Get Communication Message if there is one
                        GalraNo.Erx.CommunicationMessageReader reader = new GalraNo.Erx.CommunicationMessageReader(GalraNo.Erx.enumMessageSchema.Communicationv5_6);
                        // Read from the received response text using the v5.6 communication
                        // schema.
                        GalraNo.Erx.Data.CommunicationMessage cm = reader.GetCommunicationMessage(success_msg);

                        if (msgType == GalraNo.Erx.enumMessageType.LanteToProviderUpdateError)
                        {
                            // For errors, the communication message's own description replaces the
                            // name-based text built above.
                            sDescription = cm.Description;
                            bError = true;
                            if (string.IsNullOrEmpty(sDescription))
                            {
                                // When the response carries no description text, the text is
                                // looked up from the description code instead.
                                sDescription = GalraNo.Erx.Utility.GetErrorDescription(cm.DescriptionCode);
                            }
                        }
                        else if (msgType == GalraNo.Erx.enumMessageType.LanteToProviderUpdateResponse)
                        {
                            // Update enrollment date
                            var LanteToProviderId = Erx.Utility.GetID(oResponse.Prescriber.PrescriberIDs, GalraNo.Erx.Data.enumSureScriptsIDType.LanteToID);
                            // The LanteTo provider ID comes from the prescriber IDs in the
                            // original request. Provider, enterprise and practice come from the
                            // history row.
                            UpdateEnrollmentDate(cdb, sProviderID, sEnterpriseID, sPracticeID, sUserID, LanteToProviderId, oResponse.BroadcastActionCode);

                        }
                        break;

                }

                // A second history write, this time through the ng_update_erx_history stored
                // procedure. It runs for every message type, including Undefined.
                UpdateHistoryTable(cdb, success_msg, msgType, sMessageID, sUserID);

                // Only error responses create a task. Success and request-response types just
                // record history.
                if (bError)
                {
                    // Has its own try so that a failed task is logged under its own label.
                    try
                    {
                        LanteToUtility.CreateErrorTask(cdb, Erx.Utility.ToGuid(oResponse.Header.MessageID), sMessageText, sDescription);
                    }
                    catch (Exception ex)
                    {
                        CatchHandler(ex, "PostProcessClientMessage() - Creating Task");
                    }
                }

                if (sMessageText != string.Empty)
                {
                    GalraNo.Erx.MessageIdentifier _identifier = new GalraNo.Erx.MessageIdentifier(sMessageText);
                    msgType = _identifier.GetMessageType();
                }

            }
            catch (Exception ex)
            {
                // Clears m_InformationMessage, the text that PostProcessServerMessage passes to
                // the base after a successful transaction.
                m_InformationMessage = string.Empty;
                CatchHandler(ex, "PostProcessClientMessage()");
            }
            // Runs after both the normal path and the catch, with the original arguments
            // unchanged.
            return base.PostProcessClientMessage(cdb, WasTransSuccessful, success_msg);
        }

        /// <summary>
        /// Picks the date and provider ID to write from the broadcast action code. An add/update
        /// stamps the current time and stores the LanteTo provider ID. A delete stamps the previous
        /// day and blanks the ID. A confirmation writes nothing. Any other code leaves oParamDate
        /// null, so the log line throws and CatchHandler takes it before any update runs.
        /// </summary>
        private void UpdateEnrollmentDate(ClientDatabaseConnection cdb, string ProviderID, string EnterpriseID, string PracticeID, string UserID, string LanteToProviderID, Erx.enumBroadcastActionCode BroadcastActionCode)
        {
            GalraNo.Data.SmartParam oParamDate = null;
            string sProviderID = string.Empty;

            try
            {
                if (BroadcastActionCode == Erx.enumBroadcastActionCode.UpdateOrAddRequest)
                {
                    oParamDate = new GalraNo.Data.SmartParam("enrolldate", DateTime.Now);
                    sProviderID = LanteToProviderID;
                }
                else if (BroadcastActionCode == GalraNo.Erx.enumBroadcastActionCode.DeleteRequest)
                {
                    // Example: a delete processed at 10:00 stores 10:00 of the previous day,
                    // putting the enrollment date in the past.
                    oParamDate = new GalraNo.Data.SmartParam("enrolldate", DateTime.Now.AddDays(-1));
                    sProviderID = string.Empty;
                }
                else if (BroadcastActionCode == GalraNo.Erx.enumBroadcastActionCode.ConfirmationOfReceipt)
                {
                    return;
                }

                Log(string.Format("UpdateEnrollmentDate() - {0} - {1}, {2}", BroadcastActionCode, sProviderID, oParamDate.Value.ToString()));

                // With an enterprise ID, the update is narrowed to that enterprise. Without one,
                // every row matching provider and practice is updated.
                if (!string.IsNullOrEmpty(EnterpriseID))
                {
                    // The bare words enrolldate, rxhprovid, prov_id, entid and pracid in the SQL
                    // match the names of the SmartParams passed after it.
                    cdb.ExecuteNonQuery("UPDATE erx_provider_mstr SET rx_hub_enroll_date = enrolldate, rx_hub_provider_id = rxhprovid WHERE provider_id = prov_id AND enterprise_id = entid AND practice_id = pracid",
                            oParamDate,
                            new GalraNo.Data.SmartParam("rxhprovid", sProviderID),
                            new GalraNo.Data.SmartParam("prov_id", ProviderID),
                            new GalraNo.Data.SmartParam("entid", EnterpriseID),
                            new GalraNo.Data.SmartParam("pracid", PracticeID));
                }
                else
                {
                    cdb.ExecuteNonQuery("UPDATE erx_provider_mstr SET rx_hub_enroll_date = enrolldate, rx_hub_provider_id = rxhprovid WHERE provider_id = prov_id AND practice_id = pracid",
                    oParamDate,
                    new GalraNo.Data.SmartParam("rxhprovid", sProviderID),
                    new GalraNo.Data.SmartParam("prov_id", ProviderID),
                    new GalraNo.Data.SmartParam("pracid", PracticeID));
                }
            }
            catch (Exception ex)
            {
                CatchHandler(ex, "AddEnrollmentDate()");
            }
        }

        /// <summary>
        /// Adds a to-do task through ng_add_todo_task for the given user, enterprise and practice.
        /// The task has priority 2 and is due three days from now, with the same user recorded as
        /// creator.
        /// </summary>
        private void CreateTask(ClientDatabaseConnection cdb, string sSubject, string Description, string UserID, string EnterpriseID, string PracticeID)
        {
            try
            {
                Log("CreateTask()");
                if (cdb != null)
                {
                    int retVal = cdb.ExecuteStoredProcedure("ng_add_todo_task",
                            new GalraNo.Data.SmartParam("pi_enterprise_id", EnterpriseID),
                            new GalraNo.Data.SmartParam("pi_practice_id", PracticeID),
                            new GalraNo.Data.SmartParam("pi_user_id", UserID),
                            new GalraNo.Data.SmartParam("pi_task_priority", 2),          // High Priority
                            new GalraNo.Data.SmartParam("pi_task_due_date", System.DateTime.Now.AddDays(3)),
                            new GalraNo.Data.SmartParam("pi_task_subj", sSubject),
                            new GalraNo.Data.SmartParam("pi_task_desc", Description),
                            new GalraNo.Data.SmartParam("pi_created_by", UserID)
                            );

                    // retVal is the stored procedure's return value, logged with the inputs so a
                    // failed insert can be traced.
                    Log(string.Format("CreateTask:  {0}, {1}, {2}, {3}, {4}, {5} ", retVal, EnterpriseID, PracticeID, UserID, sSubject, Description));
                }
                else
                {
                    Log("Unable to connect to database:  ");
                    Log(string.Format("DBConn Created: {0} ", cdb != null));
                    Log(string.Format("DBConn Connected: {0} ", cdb.IsConnected));
                }
            }
            catch (Exception ex)
            {
                CatchHandler(ex, "CreateTask()");
            }
        }

        /// <summary>
        /// Writes one response record to erx message history through ng_update_erx_history. The
        /// message type name is stored as the response type text.
        /// </summary>
        private void UpdateHistoryTable(ClientDatabaseConnection cdb, string ResponseMessage, GalraNo.Erx.enumMessageType MsgType, string MessageID, string UserID)
        {
            try
            {
                Log("UpdateHistoryTable()");
                if (cdb != null)
                {
                    List<GalraNo.Data.SmartParam> oParams = new List<GalraNo.Data.SmartParam>();
                    oParams.Add(new GalraNo.Data.SmartParam("pi_message_id", MessageID));
                    oParams.Add(new GalraNo.Data.SmartParam("pi_user_id", UserID));
                    oParams.Add(new GalraNo.Data.SmartParam("pi_response_type", MsgType.ToString()));
                    oParams.Add(new GalraNo.Data.SmartParam("pi_response_message", ResponseMessage));
                    if (new System.Version(cdb.Version.VersionNumber) >= new System.Version("5.8.0.64"))
                        oParams.Add(new GalraNo.Data.SmartParam("pi_free_standing_error_ind", "N"));

                    // Parameters are collected in a list first because the version check decides
                    // whether there are four or five.
                    int retVal = cdb.ExecuteStoredProcedure("ng_update_erx_history", oParams.ToArray());

                    Log(string.Format("UpdateHistoryTable:  {0}, {1}, {2}, {3}, {4} ", retVal, MessageID, UserID, MsgType.ToString(), ResponseMessage));
                }
                else
                {
                    Log("Unable to connect to database:  ");
                    Log(string.Format("DBConn Created: {0} ", cdb != null));
                    Log(string.Format("DBConn Connected: {0} ", cdb.IsConnected));
                }
            }
            catch (Exception ex)
            {
                CatchHandler(ex, "UpdateHistoryTable()");

            }
        }

        /// <summary>
        /// Reads the history row for a message ID into the five ref arguments. On any exception,
        /// arguments not yet assigned keep the values the caller passed in.
        /// </summary>
        private void GetMessageDetails(ClientDatabaseConnection cdb, string MessageID, ref string UserID, ref string ProviderID, ref string EnterpriseID, ref string PracticeID, ref string MessageText)
        {
            try
            {
                Log("GetMessageDetails()");
                if (cdb != null)
                {
                    using (GalraNo.Data.SmartDataTable dt = new GalraNo.Data.SmartDataTable("SELECT created_by, provider_id, enterprise_id, practice_id, request_message FROM erx_message_history WHERE message_id = msgid",
                        cdb, new GalraNo.Data.SmartParam("msgid", MessageID)))
                    {
                        // Only the first row is read, so any further rows for the same message ID
                        // are ignored.
                        UserID = dt[0]["created_by"].GetString();
                        ProviderID = dt[0]["provider_id"].GetString();
                        EnterpriseID = dt[0]["enterprise_id"].GetString();
                        PracticeID = dt[0]["practice_id"].GetString();
                        MessageText = dt[0]["request_message"].GetString();

                        Log(string.Format("GetMessageDetails:  {0}, {1}, {2}, {3} ", UserID, ProviderID, EnterpriseID, PracticeID));
                    }
                }
                else
                {
                    Log("Unable to connect to database:  ");
                    Log(string.Format("DBConn Created: {0} ", cdb != null));
                    Log(string.Format("DBConn Connected: {0} ", cdb.IsConnected));
                }
            }
            catch (Exception ex)
            {
                CatchHandler(ex, "UpdateHistoryTable()");

            }
        }

        /// <summary>
        /// Looks up a provider's first and last name in provider_mstr. The Name object is created
        /// before the query, so a failed lookup or a null connection still returns an empty Name
        /// rather than null.
        /// </summary>
        private GalraNo.Erx.Data.Name GetProviderName(ClientDatabaseConnection cdb,  string ProviderID)
        {
            GalraNo.Erx.Data.Name oResults = null;

            try
            {
                Log("GetProviderName()");
                oResults = new GalraNo.Erx.Data.Name();

                if (cdb != null)
                {
                    using (GalraNo.Data.SmartDataTable dt = new GalraNo.Data.SmartDataTable("select first_name, last_name from provider_mstr where provider_id = provid",
                        cdb, new GalraNo.Data.SmartParam("provid", ProviderID)))
                    {
                        oResults.FirstName = dt[0]["first_name"].GetString();
                        oResults.LastName = dt[0]["last_name"].GetString();

                        Log(string.Format("GetProviderName:  {0} {1} ", oResults.FirstName, oResults.LastName));
                    }
                }
                else
                {
                    Log("Unable to connect to database:  ");
                    Log(string.Format("DBConn Created: {0} ", cdb != null));
                    Log(string.Format("DBConn Connected: {0} ", cdb.IsConnected));
                }
            }
            catch (Exception ex)
            {
                CatchHandler(ex, "GetProviderName()");

            }
            return oResults;
        }

        /// <summary>
        /// Reports success without processing any attachment.
        /// </summary>
        protected override bool ServerProcessFileAttachment()
        {
            return true; 
        }

        public override bool PreProcessClientMessage(ClientDatabaseConnection cdb)
        {
            // Saves the message XML for PostProcessClientMessage, which cannot read it back from
            // the response it receives.
            msOriginalXmlMessage = this.MessageHeader.Message;
            return base.PreProcessClientMessage(cdb);
        }

        /// <summary>
        /// Loads the provider's erx_provider_mstr rows for the practice and edits only the first.
        /// It sets or clears rx_hub_enroll_date, stamps modified_timestamp and writes back. The
        /// result is true only when UpdateAndCount reports exactly one row. No matching row, a null
        /// connection or an exception gives false.
        /// </summary>
        private bool UpdateProviderEnrollment(ClientDatabaseConnection cdb, string ProviderID, string PracticeID, DateTime? EnrollDate)
        {
            bool bResult = false;
            try
            {
                Log("UpdateProviderEnrollment()");

                if (cdb != null)
                {
                    using (GalraNo.Data.SmartDataTable dt = new GalraNo.Data.SmartDataTable("SELECT * FROM erx_provider_mstr WHERE provider_id = provid AND practice_id = pracid", cdb, true,
                        new GalraNo.Data.SmartParam("provid", ProviderID), new GalraNo.Data.SmartParam("pracid", PracticeID)))
                    {
                        if (dt.Count > 0)
                        {
                            var row = dt[0];

                            if (EnrollDate.HasValue)
                            {
                                row["rx_hub_enroll_date"] = new GalraNo.Data.SmartValue(EnrollDate.Value);                                
                            }
                            else
                            {
                                // A null EnrollDate clears the stored enrollment date instead of
                                // leaving it unchanged.
                                row["rx_hub_enroll_date"] = new GalraNo.Data.SmartValue(null);                                
                            }

                            // The timestamp value comes from SmartValue.GetDate.
                            row["modified_timestamp"] = GalraNo.Data.SmartValue.GetDate();

                            bResult = dt.UpdateAndCount() == 1;
                        }
                    }
                }
                else
                {
                    Log("Unable to connect to database:  ");
                    Log(string.Format("DBConn Created: {0} ", cdb != null));
                    Log(string.Format("DBConn Connected: {0} ", cdb.IsConnected));
                }

            }
            catch (Exception ex)
            {
                bResult = false;
                CatchHandler(ex, "UpdateProviderEnrollment()");
            }

            return bResult;
        }

        /// <summary>
        /// After a successful transaction, m_InformationMessage is sent to the base in place of
        /// success_msg. After a failure, success_msg is passed through unchanged.
        /// </summary>
        public override bool PostProcessServerMessage(GalraNo.NextMD.Data.ClientDatabaseConnection cdb, bool WasTransSuccessful, string success_msg)
        {
            bool result = true;
            if (WasTransSuccessful)
            {
                result = base.PostProcessServerMessage(cdb, WasTransSuccessful, m_InformationMessage);
            }
            else
            {
                result = base.PostProcessServerMessage(cdb, WasTransSuccessful, success_msg);
            }
            return result;
        }

        /// <summary>
        /// Only logs the message; Title is not used.
        /// </summary>
        private void ShowError(string Message, string Title)
        {
            Log(Message);
        }

        /// <summary>
        /// Writes an info entry to the configured log target and swallows any logging failure, so
        /// logging never interrupts message processing.
        /// </summary>
        private void Log(string Message)
        {
            try
            {
                GalraNo.Core.Logging.Logger.Info(Configuration.LogTargetName, Message);
            }
            catch
            {

            }
        }

        private string GetCurrentDirectory()
        {
            // Returns the executing assembly's folder plus "\log\", ending in a separator, so a
            // file name can be appended directly.
            return Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly().Location)  + "\\log\\";           
        }

        /// <summary>
        /// Logs only when the EnableTrace assembly setting is present and equals "true" in any
        /// letter case.
        /// </summary>
        private void Trace(string Message)
        {
            try
            {
                AssemblySettings oSettings = new AssemblySettings();
                if ((oSettings["EnableTrace"] != null) && oSettings["EnableTrace"].ToUpper() == "TRUE")
                {
                    Log(Message);
                }
            }
            catch (Exception ex)
            {
                CatchHandler(ex, "Trace()");

            }
        }

        /// <summary>
        /// Returns the appSettings value for the key, or Default when the key is absent. If reading
        /// the configuration throws, it returns an empty string, not Default.
        /// </summary>
        private string GetSetting(string SettingKey, string Default)
        {
            string sResult = string.Empty;
            try
            {
                if (System.Configuration.ConfigurationManager.AppSettings[SettingKey] != null)
                {
                    sResult = System.Configuration.ConfigurationManager.AppSettings[SettingKey];
                }
                else
                {
                    sResult = Default;
                }
            }
            catch (Exception ex)
            {
                CatchHandler(ex, string.Format("GetSetting('{0}')", SettingKey));
            }
            return sResult;
        }

        /// <summary>
        /// Same lookup with an empty string as the default.
        /// </summary>
        private string GetSetting(string SettingKey)
        {
            string sResult = string.Empty;
            sResult = GetSetting(SettingKey, string.Empty);
            return sResult;
        }

        /// <summary>
        /// Reports an exception through HandleException with an empty context, then logs the
        /// function label and exception message on two lines. A null exception returns without
        /// reporting or logging. Its own failures are swallowed.
        /// </summary>
        private void CatchHandler(Exception eEx, string sFunction)
        {
            string sMessage = string.Empty;
            try
            {
                if( eEx == null )
                {
                    sMessage = sFunction + ": No Message";
                    return;
                }

                this.HandleException(eEx, string.Empty);

                sMessage = sFunction + "\n" + eEx.Message;
                Log(sMessage);
            }
            catch
            {

            }
        }

    }
}
