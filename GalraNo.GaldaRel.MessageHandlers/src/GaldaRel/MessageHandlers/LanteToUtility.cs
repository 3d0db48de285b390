/*
 * Shared helpers for the eRx message handlers. A dotted version comparison gates database work
 * that needs a minimum schema version: GetPBMMemberID and CreateErrorTask pass the database's
 * version number and one of the version constants to CheckVersion. Other helpers look up the eRx
 * user through a stored procedure and build an error CommunicationMessage serialized to XML. Each
 * helper that touches the database, and CheckVersion itself, rethrows a failure as a new Exception
 * whose message ends with the helper's name.
 */
using GalraNo.Erx;
using GalraNo.Erx.Data;
using GalraNo.Data;
using GalraNo.GaldaRel.Data;
using System;
using System.Text;

namespace GalraNo.GaldaRel.MessageHandlers
{
    static class LanteToUtility
    {
        /// <summary>
        /// Minimum database versions, written as dotted strings for CheckVersion.
        /// </summary>
        public const string VERSION_PBM_ID_ISSUE = "5.6.3.4";
        public const string VERSION_CREATE_ERROR_TASK = "5.6.3.11";
        public const string VERSION_PERFERENCE_MOVE = "5.6.6.4";
        public const string VERSION_MED_HISTORY_MESSAGE_ID = "5.8.0.62";

        public static string GetPBMMemberID(ClientDatabaseConnection cdb, string PBMMemberID) 
        {
            string rValue = PBMMemberID;            
            try
            {
                // The input comes back unchanged when the database is older than
                // VERSION_PBM_ID_ISSUE, lacks patient_eligibility, or has no matching row.
                if (CheckVersion(cdb.Version.VersionNumber, VERSION_PBM_ID_ISSUE) && cdb.DoesTableExist("patient_eligibility"))
                {
                    // Dashes are stripped from the stored id before comparing, so input ABC123
                    // matches a stored ABC-123 and the stored dashed form is returned.
                    SmartValue value = cdb.ExecuteSmartValue("SELECT pbm_member_id FROM patient_eligibility WHERE replace(pbm_member_id, '-','' ) = p1", new SmartParam("p1", PBMMemberID));            
                    if(value != null) {
                        rValue = value.GetString();
                    }
                }
            }
            catch (Exception ex) {
                 // The rethrown message ends with " - LanteToUtility.GetPBMMemberID" so logs show
                 // where it failed.
                 throw new Exception(String.Format("{0} - LanteToUtility.GetPBMMemberID",  ex.Message));
            }
            return rValue;
        }

        public static bool CheckVersion(string CurrentVersion, string MinimumVersion) 
        {
            bool returnValue = false;
            try
            {
                // A null or malformed version string throws, and the rethrow below means callers
                // get an exception instead of false.
                Version cv = new Version(CurrentVersion);
                Version mv = new Version(MinimumVersion);
                returnValue = (cv >= mv);            
            }
            catch (Exception ex)
            {
                returnValue = false;
                 throw new Exception(String.Format("{0} - LanteToUtility.CheckVersion",  ex.Message));
            }
            return returnValue;
        }

        public static void CreateErrorTask(ClientDatabaseConnection cdb, string MessageID, string RequestText, string ErrorDescription) 
        {
            try
            {
                // Does nothing when cdb is null or the database is older than
                // VERSION_CREATE_ERROR_TASK.
                if (cdb != null && CheckVersion(cdb.Version.VersionNumber, VERSION_CREATE_ERROR_TASK)) { 
                    // The message id string goes through Erx.Utility.ToGuid before it is passed to
                    // ng_ss_fail_message.
                    cdb.ExecuteStoredProcedure("ng_ss_fail_message",
                        new SmartParam("MessageID", Erx.Utility.ToGuid(MessageID)),
                        new SmartParam("pi_request_text", RequestText),
                        new SmartParam("pi_error_desc", ErrorDescription));
                   
                }
            }
            catch (Exception ex)
            {
                throw new Exception(String.Format("{0} - LanteToUtility.CreateErrorTask", ex.Message));
            }
        }

        public static string GetERXUser(ClientDatabaseConnection cdb) {
            // Returned unchanged when cdb is null.
            string returnValue = "0";
            try
            {
                if (cdb != null)
                {
                    // An output parameter, whose Value is read once the procedure has run.
                    SmartParam prm = new SmartParam("po_user_id", typeof(string), System.Data.ParameterDirection.Output);
                    cdb.ExecuteStoredProcedure("ng_erx_get_user",prm);
                        
                    if (prm != null)
                    {
                        returnValue = prm.Value.GetString();
                    }

                }
            }
            catch (Exception ex)
            {
                throw new Exception(String.Format("{0} - LanteToUtility.GetERXUser", ex.Message));
            }

            return returnValue;
        }

        /// <summary>
        /// Builds an error message that relates to RelatesToMessageID and carries the given code,
        /// description and mail types, then serializes it with a writer for the given schema.
        /// </summary>
        public static string CreateErrorMessage(string MessageID, string RelatesToMessageID, string Description, string Code, enumMessageSchema Schema,
                string To, string From, enumERxMailType ToType, enumERxMailType FromType)
        {
            CommunicationMessage response = new CommunicationMessage();
            response.Header.From = From;
            response.Header.FromMailType = FromType;
            response.Header.To = To;
            response.Header.ToMailType = ToType;
            response.Header.MessageID = Utility.ToSSGuid(MessageID);
            response.Header.RelatesToMessageID = Utility.ToSSGuid(RelatesToMessageID);
            // SentTime is stamped with the current UTC time.
            response.Header.SentTime = DateTime.UtcNow;
            response.MessageType = enumMessageType.Error;
            response.Code = Code;
            response.Description = Description;

            CommunicationMessageWriter writer = new CommunicationMessageWriter(Schema);
            return writer.WriteXML(response);
        }
    }

}
