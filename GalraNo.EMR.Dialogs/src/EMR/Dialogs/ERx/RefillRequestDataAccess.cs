using System;
using System.Data;
using System.Collections.Generic;
using System.Text;
using GalraNo.Core;
using GalraNo.Data;
using GalraNo.EMR.BusinessLogic;
using GalraNo.EMR.Cache;
using GalraNo.EMR.Dialogs.Popups;

namespace GalraNo.EMR.Dialogs.ERx
{
    #region Medication Refill Request Data Access
    /// <summary>
    /// This class serves as the intermediate data access layer for Medication 
    /// Refill Requests
    /// </summary>
    public class RefillRequestDataAccess
    {
        #region Variables
        /// <summary>
        /// Error message
        /// </summary>
        private string ErrorMessage;
        private string strUserID;
        #endregion

        #region Constructor
        public RefillRequestDataAccess()
        {
            ErrorMessage = string.Empty;
            // "0" is the user id sent to the procedures until UserContext is set.
            strUserID = "0";
        }
        #endregion

        #region Public Members
        /// <summary>
        /// Property to retrieve the error message for DAL
        /// </summary>
        public string Error
        {
            get { return ErrorMessage; }
        }

        /// <summary>
        /// User ID
        /// </summary>
        public string UserContext
        {
            set { strUserID = value; }
            get { return strUserID; }
        }

        #endregion

        #region Private Members

        /// <summary>
        /// Separate out the catch seection so that the same code need not be 
        /// written everytime
        /// </summary>
        /// <param name="eEx">Exception thrown from the code</param>
        /// <param name="sFunction">Function in which the exception occured</param>
        private void CatchHandler(System.Exception eEx, string sFunction)
        {
            try
            {
                // The function name comes first so Error shows where a failure happened. For
                // example, a timeout in sp_MatchItem reads "sp_MatchItem" then a newline, then the
                // exception text.
                ErrorMessage = eEx == null ? sFunction + ": No message" : string.Format("{0}\n{1}", sFunction, eEx.Message);
            }
			catch (Exception exp)
			{
				// Keeps this handler from throwing out of a catch block.
				ErrorMessage = exp.Message;
			}
        }
        /// <summary>
        /// Clear all the error messages
        /// </summary>
        private void ClearErrors()
        {
            ErrorMessage = string.Empty;
        }
        #endregion

        #region Incoming Request History from Relay
        /// <summary>
        /// Get message from the erxdb based on a message ID
        /// </summary>
        /// <param name="ds">Dataset to return after the execution of query</param>
        /// <param name="strMessageID">ID of the requested message</param>
        /// <returns></returns>
        public bool sp_GetRefillMessage(ref DataSet ds, String strMessageID)
        {
            bool _blnState = false;
            DatabaseClient _dbConnect = null;
            try
            {
                _dbConnect = new DatabaseClient(InstanceMgr.ProcessInstance);
                if (_dbConnect != null && _dbConnect.IsConnected)
                {
                    SmartParam _prmMessageID = new SmartParam("MessageID", strMessageID, ParameterDirection.Input);
                    SmartDataTable _sdt = new SmartDataTable("ng_ss_get_msg_by_ID", _dbConnect, _prmMessageID);
                    
                    ds = _sdt.DataTable.DataSet;
                    // True only when the procedure returned at least one row. An empty result
                    // gives false with no error set, so Error alone can't tell "not found" from
                    // "failed".
                    _blnState = ds.Tables[0].Rows.Count > 0;
                }
            }
            catch (Exception ex)
            {
                CatchHandler(ex, "sp_GetRefillMessage");
            }
            finally
            {
                if (_dbConnect != null)
                {
                    _dbConnect.Dispose();
                }
            }
            return _blnState;
        }
        
        /// <summary>
        /// Add an entry to record the fact that the affirmation was received
        /// </summary>
        /// <param name="AuditID">21-digit unique audit id</param>
        /// <param name="iUserId">User id of the physician</param>
        /// <param name="iEventType">Audit Event Type ID</param>
        /// <param name="iSource">DUR_Source for this event</param>
        /// <param name="strCause">Event_Data to store</param>
        /// <param name="strWarning">Event_Text to store</param>
        /// <param name="strCauseText">Causative_Agent to store</param>
        /// <param name="strOverrideText">Override_Text to store</param>
        /// <returns>True/False indicating successful execution</returns>
        public bool sp_AddMedDurAudit(ref string AuditID, int iUserId,
                                    int iEventType, int iSource,
                                    string strCause,
                                    string strWarning,
                                    string strCauseText, string strOverrideText)
        {
            bool _blnState = false;
            DatabaseClient _dbConnect = null;
            try
            {
                int iNext = 0;
                string _strErrMsg = string.Empty;
                // Every audit row written here is sent with dur_action 1.
                int iAction = 1;
                _dbConnect = new DatabaseClient(InstanceMgr.ProcessInstance);
                if (_dbConnect != null && _dbConnect.IsConnected)
                {
                    SmartParam _prmErrCode = new SmartParam("po_result_code", iNext, ParameterDirection.Output);
                    SmartParam _prmErrMsg = new SmartParam("po_result_message", _strErrMsg, ParameterDirection.Output);
                    SmartParam _prmAuditID = new SmartParam("uniq_audit_id", AuditID, ParameterDirection.Input);
                    SmartParam _prmCreatedBy = new SmartParam("created_by", iUserId, ParameterDirection.Input);
                    SmartParam _prmEventType = new SmartParam("event_type_id", iEventType, ParameterDirection.Input);
                    SmartParam _prmDURSource = new SmartParam("dur_source", iSource, ParameterDirection.Input);
                    SmartParam _prmDURAction = new SmartParam("dur_action", iAction, ParameterDirection.Input);
                    SmartParam _prmEventData = new SmartParam("event_data", strCause, ParameterDirection.Input);
                    SmartParam _prmEventText = new SmartParam("event_text", strWarning, ParameterDirection.Input);
                    SmartParam _prmCauseText = new SmartParam("causative_agent", strCauseText, ParameterDirection.Input);
                    SmartParam _prmOverrideText = new SmartParam("override_text", strOverrideText, ParameterDirection.Input);

                    _dbConnect.ExecuteStoredProcedure("ng_med_audit_dur", _prmErrCode,
                                                       _prmErrMsg, _prmAuditID,
                                                       _prmCreatedBy, _prmEventType,
                                                       _prmDURSource, _prmDURAction,
                                                       _prmEventData, _prmEventText,
                                                       _prmCauseText, _prmOverrideText);
                    // Set once the call returns. The po_result_code and po_result_message outputs
                    // are not read, so a failure reported only through them still gives true.
                    _blnState = true;
                }

            }
            catch (Exception ex)
            {
                CatchHandler(ex, "sp_AddMedDurAudit");

            }
            finally
            {
                if (_dbConnect != null)
                {
                    _dbConnect.Dispose();
                }
            }
            return _blnState;
        }

        #region CRUD Methods
        /// <summary>
        /// Update the unmatched ind to 'N'
        /// </summary>
        /// <param name="strMessageID"> Id of the request message</param>
        /// <returns>True /False indicating success</returns>
        public bool qy_SetMatched(string strMessageID)
        {
            bool _blnState = false;

            using (DatabaseClient _dbConnect = new DatabaseClient(InstanceMgr.ProcessInstance))
            {
                if (_dbConnect != null && _dbConnect.IsConnected)
                {
                    string QueryString = "UPDATE " +
                                 "rx_refill_request SET " +
                                 "unmatched_request_ind = 'N' " +
                                 "WHERE request_id = p1";

                    SmartParam _prmMessageID = new SmartParam("p1", strMessageID);
                    // A missing request_id affects zero rows, which still counts as success. Only
                    // -1 or an exception is a failure, and an exception is not caught here.
                    int _intRecordsAffected = _dbConnect.ExecuteNonQuery(QueryString, _prmMessageID);
                
                    // house keeping long ago fullfilled/non matched requests that are
                    //close to a year old.
                    _blnState = _intRecordsAffected >=0;

                }
            }
            
            return _blnState;
        }
        /// <summary>
        /// Delete the unmatched Entry
        /// This is done when the realted entries have been transferred to 
        /// erx_message_history Table
        /// </summary>
        /// <param name="strMessageID">Id of request message</param>
        /// <returns>True/False indicating successful execution</returns>
        public bool qy_DeleteUnmatched(string strMessageID)
        {
            bool _blnState = false;

            using (DatabaseClient _dbConnect = new DatabaseClient(InstanceMgr.ProcessInstance))
            {
                if (_dbConnect != null && _dbConnect.IsConnected)
                {
                    string QueryString = "DELETE " +
                                 "FROM rx_refill_request " +
                                 "WHERE request_id = p1";

                    SmartParam _prmMessageID = new SmartParam("p1", strMessageID);
                    int _intRecordsAffected = _dbConnect.ExecuteNonQuery(QueryString, _prmMessageID);

                    // Zero rows deleted also returns true, so deleting an already removed request
                    // is not an error.
                    _blnState = _intRecordsAffected >= 0;

                }
            }
            
            return _blnState;
        }
        /// <summary>
        /// Get data from hiclseqno to determine codes and describtion that map
        /// </summary>
        /// <param name="strHiclSeqno">Hicl sequence number</param>
        /// <param name="ds">Dataset to return</param>
        /// <returns>True/False indicating successful execution</returns>
        public bool qy_GetDataFromHicl(string strHiclSeqno, ref DataSet ds)
        {
            using (DatabaseClient _dbConnect = new DatabaseClient(InstanceMgr.ProcessInstance))
            {
                if (_dbConnect != null && _dbConnect.IsConnected)
                {
                    string QueryString = "SELECT" +
                                 "	h.hic_seqn," +
                                 "	h.hic_desc," +
                                 "	h.hic_root " +
                                 "FROM" +
                                 "	hiclseqnohic s," +
                                 "	hictbl h " +
                                 "WHERE" +
                                 "	hicl_seqno = p1 " +
                                 "	AND h.hic_seqn = s.hic_seqn " +
                                 " ";

                    SmartParam _prmHiclSequencNo = new SmartParam("p1", strHiclSeqno);
                    SmartDataTable _sdt = new SmartDataTable(QueryString, _dbConnect, _prmHiclSequencNo);
                    
                    ds = _sdt.DataTable.DataSet;
                }
            }
            // These query methods always return true. Connection failures and exceptions are not
            // caught or recorded in Error, so callers must check ds itself.
            return true;
        }
        /// <summary>
        /// Get the DAM table data for the given allergy
        /// </summary>
        /// <param name="iAllergy"></param>
        /// <param name="ds"></param>
        /// <returns></returns>
        public bool qry_GetDAMdataForAllergy(int iAllergy, ref DataSet ds)
        {
            using (DatabaseClient _dbConnect = new DatabaseClient(InstanceMgr.ProcessInstance))
            {
                if (_dbConnect != null && _dbConnect.IsConnected)
                {
                    string QueryString = "SELECT d.dam_agcsp, d.dam_agccs, c.dam_agccsd, s.dam_agcspd " +
                        "FROM	dammstr d, damacsdesc c, damagcdesc s " +
                        "WHERE d.hic_seqn = p1" +
                        " AND c.dam_agccs = d.dam_agccs AND s.dam_agcsp = d.dam_agcsp ";

                    SmartParam _prmAllergyID = new SmartParam("p1", iAllergy);
                    SmartDataTable _sdt = new SmartDataTable(QueryString, _dbConnect, _prmAllergyID);
                    ds = _sdt.DataTable.DataSet;
                }
            }

            return true;
        }
        /// <summary>
        /// Get the a list of current type 1 Allergies
        /// </summary>
        /// <param name="strPersonID">Person ID for whom type 1 allergies are 
        /// required</param>
        /// <param name="ds">Dataset to return</param>
        /// <returns>True/False indicatong successful execution</returns>
        public bool qy_GetCurrentType1Allergies(string strPersonID, ref DataSet ds)
        {
            // Takes the enterprise from the current environment; use the overload to query another
            // enterprise.
            return qy_GetCurrentType1Allergies(strPersonID, CurrentEnv.enterprise_id, ref ds);
        }

        /// <summary>
        /// Get the a list of current type 1 Allergies
        /// </summary>
        /// <param name="strPersonID">Person ID for whom type 1 allergies are 
        /// required</param>
        /// <param name="enterprise_id">Enterprise ID</param>
        /// <param name="ds">Dataset to return</param>
        /// <returns>True/False indicatong successful execution</returns>
		public bool qy_GetCurrentType1Allergies(string strPersonID, string enterprise_id, ref DataSet ds)
        {
            using (DatabaseClient _dbConnect = new DatabaseClient(InstanceMgr.ProcessInstance))
            {
                if (_dbConnect != null && _dbConnect.IsConnected)
                {
                    string QueryString = "SELECT DISTINCT" +
                        " p.allergy_id as hic_seqn," +
                        " p.enterprise_id," +
                        " p.practice_id," +
                        " p.allergy_type_id," +
			"		p.allergy_comment,"+
			"		p.date_resolved,"+
                        " a.description " +
                        "FROM " +
                        "	patient_allergy p, " +
                        " allergy_mstr a " +
                        "WHERE person_id = p1" +
                        " and enterprise_id = p2"+
                        " AND p.allergy_type_id = '1' " +
                        " AND p.allergy_type_id = a.allergy_type_id " +
                        " AND a.allergy_id = p.allergy_id ";

                    SmartParam[] _prmPersonID = new SmartParam[]{
                        new SmartParam("p1",strPersonID),
                        new SmartParam("p2",enterprise_id)};
                    SmartDataTable _sdt = new SmartDataTable(QueryString, _dbConnect, _prmPersonID);
                    ds = _sdt.DataTable.DataSet;
                }

            }
            return true;
        }
        /// <summary>
        /// Get the a list of current type 3 Allergies
        /// </summary>
        /// <param name="strPersonID">Person ID for whom type 3 allergies are 
        /// required</param>
        /// <param name="ds">Dataset to return</param>
        /// <returns>True/False indicatong successful execution</returns>
        public bool qy_GetCurrentType3Allergies(string strPersonID, ref DataSet ds)
        {
            return qy_GetCurrentType3Allergies(strPersonID, CurrentEnv.enterprise_id, ref ds);
        }
        
        /// <summary>
        /// Get the a list of current type 3 Allergies
        /// </summary>
        /// <param name="strPersonID">Person ID for whom type 3 allergies are 
        /// required</param>
        /// <param name="enterprise_id">Enterprise ID</param>
        /// <param name="ds">Dataset to return</param>
        /// <returns>True/False indicatong successful execution</returns>
        public bool qy_GetCurrentType3Allergies(string strPersonID, string enterprise_id, ref DataSet ds)
        {
            using (DatabaseClient _dbConnect = new DatabaseClient(InstanceMgr.ProcessInstance))
            {
                if (_dbConnect != null && _dbConnect.IsConnected)
                {
                    string QueryString = "SELECT DISTINCT" +
                        " a.allergy_id, " +
                        " p.enterprise_id," +
                        " p.practice_id," +
                        " p.allergy_type_id," +
                        " d.dam_agccs, " +
                        " a.description," +
			"		p.date_resolved "+
                        "FROM " +
                        "	patient_allergy p, " +
                        " allergy_mstr a, " +
                        " dammstr d " +
                        "WHERE person_id = p1  and enterprise_id = p2" +
                        " AND p.allergy_type_id = '3' " +
                        " AND	a.allergy_id = p.allergy_id " +
                        " AND d.dam_agcsp = a.allergy_id";

                    SmartParam[] _prmPersonID = new SmartParam[]{ 
                        new SmartParam("p1",strPersonID),
                        new SmartParam("p2",enterprise_id)};
                    SmartDataTable _sdt = new SmartDataTable(QueryString, _dbConnect, _prmPersonID);
                    ds = _sdt.DataTable.DataSet;
                }

            }
            return true;
        }

        /// <summary>
        /// Get the a list of a patient's diagnoses that 
        /// happen to be ICD-9-CM codes. 
        /// </summary>
        /// <param name="strPersonID">Person ID for whom diagnoses are 
        /// required</param>
        /// <param name="ds">Dataset to return</param>
        /// <param name="Enterprise">Enterprise Id</param>
        /// <param name="Practice">Practice Id</param>
        /// <returns>True/False indicatong successful execution</returns>
        public bool qy_GetPatientDiagnoses(string strPersonID, ref DataSet ds, string Enterprise, string Practice)
        {
            using (DatabaseClient _dbConnect = new DatabaseClient(InstanceMgr.ProcessInstance))
            {
                if (_dbConnect != null && _dbConnect.IsConnected)
                {
                    string QueryString = "SELECT distinct" +
                        " p.icd9cm_code_id  ," +
                        " p.description, " +
                        " p.date_resolved, " +
                        " getdate()," +
                        " p.enterprise_id, " +
                        " p.practice_id " +
                        "FROM " +
                        " patient_diagnosis p, icd9cm_code_mstr d " +
                        "WHERE " +
                        " d.icd9cm_code_id  = p.icd9cm_code_id " +
                        " AND icd9cm_code_type = 'D' " +
                        " AND person_id =p1 " +
                        " AND p.enterprise_id = p2" +
                        " AND p.practice_id = p3";

                    SmartParam[] _prmPersonID = new SmartParam[]{
                        new SmartParam("p1",strPersonID),
                        new SmartParam("p2",Enterprise),
                        new SmartParam("p3",Practice)};
                    SmartDataTable _sdt = new SmartDataTable(QueryString, _dbConnect, _prmPersonID);
                    ds = _sdt.DataTable.DataSet;
                }

            }
            return true;
        }
        /// <summary>
        /// Get the dam codes based on the allergy ID
        /// </summary>
        /// <param name="iAllergy">iAllergy ID</param>
        /// <param name="ds">DataSet to return</param>
        /// <returns>True/False indicating successful execution</returns>
        public bool qy_GetDAMCodesForAllergy(ref int iAllergy, ref DataSet ds)
        {
            using (DatabaseClient _dbConnect = new DatabaseClient(InstanceMgr.ProcessInstance))
            {
                if (_dbConnect != null && _dbConnect.IsConnected)
                {
                    string QueryString = "SELECT d.dam_agcsp, d.dam_agccs " +
                                 "FROM" +
                                 "	dammstr d  " +
                                 "WHERE" +
                                 "	d.hic_seqn = p1 ";

                    SmartParam _prmAllergyID = new SmartParam("p1", iAllergy);
                    SmartDataTable _sdt = new SmartDataTable(QueryString, _dbConnect, _prmAllergyID);
                    ds = _sdt.DataTable.DataSet;
                }
            }
            return true;
        }

        /// <summary>
        /// Get the ICD9 code record for the given ICD9 code
        /// </summary>
        /// <param name="strICD9Code">ICD9 code</param>
        /// <param name="ds">Dataset to return</param>
        /// <returns>True/False indicating the successful execution</returns>
        public bool qry_GetICD9Code(string strICD9Code, ref DataSet ds)
        {
            using (DatabaseClient _dbConnect = new DatabaseClient(InstanceMgr.ProcessInstance))
            {
                if (_dbConnect != null && _dbConnect.IsConnected)
                {
                    string QueryString = "SELECT icd9cm_code_id, description  " +
                                 "FROM" +
                                 "	icd9cm_code_mstr  " +
                                 "WHERE" +
                                 "	icd9cm_code_id = p1 ";

                    SmartParam _prmHiclSequencNo = new SmartParam("p1", strICD9Code);
                    SmartDataTable _sdt = new SmartDataTable(QueryString, _dbConnect, _prmHiclSequencNo);
                    ds = _sdt.DataTable.DataSet;
                }
            }

            return true;

        }
        /// <summary>
        /// Get dx id candidates for a given DXCN list. 
        /// </summary>
        /// <param name="iGCNSeqno">The GCN seqno</param>
        /// <param name="ds">dataset to return</param>
        /// <returns>True/False indicating successful execution</returns>
        public bool qry_GetDXCNFromGcn(int iGCNSeqno, ref DataSet ds)
        {
            using (DatabaseClient _dbConnect = new DatabaseClient(InstanceMgr.ProcessInstance))
            {
                if (_dbConnect != null && _dbConnect.IsConnected)
                {
                    string QueryString = "SELECT DISTINCT ddxcn  " +
                                 "FROM" +
                                 "	rddcmg0  " +
                                 "WHERE" +
                                 "	gcn_seqno = p1 ";

                    SmartParam _prmGCNSequencNo = new SmartParam("p1", iGCNSeqno);
                    SmartDataTable _sdt = new SmartDataTable(QueryString, _dbConnect, _prmGCNSequencNo);
                   
                    ds = _sdt.DataTable.DataSet;
                }
            }
            return true;
        }
        /// <summary>
        /// Get all the possible dx codes(search strings) for the given ICD-9 
        /// code/(search string + dxid's)
        /// </summary>
        /// <param name="iDxcn">DXCN </param>
        /// <param name="strDiag">ICD-9 Diagonsis</param>
        /// <param name="ds">Diag codes seach string</param>
        /// <returns>True/False indicating successful execution.</returns>
        public bool qry_GetdxCodesFromDdxn(int iDxcn, string strDiag, ref DataSet ds)
        {
            using (DatabaseClient _dbConnect = new DatabaseClient(InstanceMgr.ProcessInstance))
            {
                if (_dbConnect != null && _dbConnect.IsConnected)
                {
                    string QueryString = "SELECT r.ddxcn, r.ddxcn_sl, r.dxid, s.fml_nav_code, " +
                                    "x.dxid_desc56 " +
                                     "  FROM rddcmma1 r, rfmlisr0 s, rfmldx0 x " +
                                     " WHERE ddxcn = p1 " +
                                     "   AND r.dxid = s.RELATED_DXID " +
                                     "   AND s.search_icd9m = p2 " +
                                     "   AND s.fml_clin_code = '03' " +
                                     "   AND x.dxid = s.related_dxid	 " +
                                     " ORDER by fml_nav_code , ddxcn_sl";

                    SmartParam[] _prmdxcnIDDx = new SmartParam[] {
                            new SmartParam("p1",iDxcn),
                            new SmartParam("p2",strDiag)                            
                        };
                    SmartDataTable _sdt = new SmartDataTable(QueryString, _dbConnect, _prmdxcnIDDx);                   
                    ds = _sdt.DataTable.DataSet;
                }
            }
            return true;
        }
        
        
        /// <summary>
        /// Get the contact information of the patient
        /// </summary>
        /// <param name="strPersonID">Person ID</param>
        /// <param name="ds">Dataset to return</param>
        /// <returns>True/False indicating the successful execution</returns>
        public bool qry_GetPersonByPersonID(string strPersonID, ref DataSet ds)
        {
            using (DatabaseClient _dbConnect = new DatabaseClient(InstanceMgr.ProcessInstance))
            {
                if (_dbConnect != null && _dbConnect.IsConnected)
                {
                    string QueryString = "SELECT    last_name,      first_name, " +
                                 " middle_name," +
                                 "       address_line_1,     address_line_2, " +
                                 " City, state, zip," +
                                 "       home_phone,         date_of_birth, " +
                                 "       sex " +
                                 "  FROM person WHERE person_id = p1 ";

                    SmartParam _prmPersonID = new SmartParam("p1", strPersonID);
                    SmartDataTable _sdt = new SmartDataTable(QueryString, _dbConnect, _prmPersonID);
                    ds = _sdt.DataTable.DataSet;
                }
            }
            return true;
        }

        public bool qry_GetNDCFromMedid(string strMedid, ref DataSet ds)
        {
            bool bState = false;

            try
            {
                // An empty id is rejected before any connection is opened. Convert.ToInt32 below
                // throws on a non-numeric id, and the catch turns that into false.
                if (strMedid == string.Empty)
                    return false;

                using (DatabaseClient dbConnect = new DatabaseClient(InstanceMgr.ProcessInstance))
                {
                    if (dbConnect != null && dbConnect.IsConnected)
                    {
                        int iMedId = Convert.ToInt32(strMedid);
                        // A positive medid is looked up through the NDC cross reference. Zero or a
                        // negative value goes straight to fdb_medication by medid instead.
                        if (iMedId > 0)
                        {
                            String QueryString = "SELECT " +
                                "f.ndc_id as ndc_id, " +
                                "s.ndc_id as ndc_id1 " +
                                "FROM " +
                                "fdb_ndc_medid_xref x " +
                                "LEFT OUTER JOIN " +
                                "fdb_med_single s " +
                                "    on s.ndc_id = x.ndc " +
                                "LEFT OUTER JOIN " +
                                "fdb_medication f " +
                                "    on f.ndc_id = x.ndc " +
                                "WHERE " +
                                "x.medid = p1 " +
                                "ORDER by ndc_id1 DESC " +
                                "";

                            SmartParam _prmMedID = new SmartParam("p1", iMedId);
                            SmartDataTable _sdt = new SmartDataTable(QueryString, dbConnect, _prmMedID);

                            if (_sdt != null && _sdt.DataTable.Rows.Count > 0)
                            {
                                ds = _sdt.DataTable.DataSet;
                            }
                            else
                            {
                                // When the medid has no direct NDCs, this widens the search to its
                                // generic medid and to every medid that names it as generic. p1
                                // and p2 carry the same value.
                                QueryString = "SELECT " +
                                "  f.ndc_id as ndc_id, " +
                                "  s.ndc_id as ndc_id1 " +
                                "FROM " +
                                "  fdb_ndc_medid_xref x " +
                                "LEFT OUTER JOIN " +
                                "  fdb_med_single s ON " +
                                "  s.ndc_id = x.ndc " +
                                "LEFT OUTER JOIN fdb_medication f ON " +
                                "  f.ndc_id = x.ndc " +
                                "WHERE " +
                                "  x.medid IN " +
                                "  (SELECT " +
                                "    generic_medid" +
                                "  FROM " +
                                "    fdb_med_mstr" +
                                "  WHERE " +
                                "    medid = p1" +
                                "  UNION" +
                                "  SELECT " +
                                "    medid" +
                                "  FROM " +
                                "    fdb_med_mstr" +
                                "  WHERE" +
                                "    generic_medid = p2) " +
                                "ORDER by" +
                                "  ndc_id1 DESC";
                                
                                _prmMedID = new SmartParam("p1", iMedId);
                                SmartParam _prmMedIDtwo = new SmartParam("p2", iMedId);
                                _sdt = new SmartDataTable(QueryString, dbConnect, _prmMedID, _prmMedIDtwo);

                                ds = _sdt.DataTable.DataSet;
                            }
                        }
                        else
                        {
                            String sQueryString = "select ndc_id, ndc_id as ndc_id1 from fdb_medication where medid = p1";
                            SmartParam _prmMedID = new SmartParam("p1", iMedId);
                            SmartDataTable _sdt = new SmartDataTable(sQueryString, dbConnect, _prmMedID);

                            if (_sdt != null && _sdt.DataTable.Rows.Count > 0)
                            {
                                ds = _sdt.DataTable.DataSet;
                            }
                        }

                        // When the direct lookup finds nothing in the non-positive branch, ds
                        // keeps whatever the caller passed in, so a null ds ends as false. A
                        // dataset with no tables throws here and is caught.
                        if ((ds != null) && (ds.Tables[0].Rows.Count > 0))
                        {
                            bState = true;
                        }
                        else
                        {
                            bState = false;
                        }
                    }
                }
            }
            catch (Exception ex)
            {
                CatchHandler(ex, "qry_GetNDCFromMedid");
                bState = false;
            }
            return bState;
        }

        /// <summary>
        /// Always returns false; RequestID is not read.
        /// </summary>
        public bool IsAddRxInd(string RequestID)
        {
            bool bState = false;

            return bState;
        }
        #endregion

        #region Procedures

        /// <summary>
        /// Get the medication ID for the RenewRX
        /// </summary>
        /// <param name="strPersonId">Person ID of the Patient</param>
        /// <param name="strNDC">NDC of the brand/generic medication</param>
        /// <param name="strPracticeId">Practice ID of the physician</param>
        /// <param name="strMedId">Out param containing the Medication ID</param>
        /// <returns> True/False depending on success</returns>
        public bool sp_GetRenewMedID(string strPersonId,
                                      string strNDC, string strPracticeId,
                                      ref string strMedId)
        {
            bool bState = false;
            try
            {
                using (DatabaseClient dbConnect = new DatabaseClient(InstanceMgr.ProcessInstance))
                {
                    if (dbConnect != null && dbConnect.IsConnected)
                    {
                        string strResultMessage = string.Empty;
                        int iError = 0;
                        SmartParam prmErrCode = new SmartParam("po_result_code", iError, ParameterDirection.Output);
                        SmartParam prmErrMsg = new SmartParam("po_result_message", strResultMessage, ParameterDirection.Output);
                        SmartParam prmMedId = new SmartParam("po_medication_id", typeof(string), ParameterDirection.Output);
                        SmartParam prmPersonId = new SmartParam("pi_person_id", strPersonId, ParameterDirection.Input);
                        SmartParam prmNDC = new SmartParam("pi_ndc_id", strNDC, ParameterDirection.Input);
                        SmartParam prmPracticeID = new SmartParam("pi_practice_id", strPracticeId, ParameterDirection.Input);

                        dbConnect.ExecuteStoredProcedure(
                            "ng_ss_get_refill_med_id",
                             prmErrCode, prmErrMsg, prmMedId,
                             prmPersonId, prmNDC,
                             prmPracticeID);
                        // Only -4 and 0 are handled here; any other result code leaves strMedId
                        // untouched and returns false. The -4 case clears strMedId but still
                        // returns false.
                        if (((SmartValue)prmErrCode.Value).Value.ToString() == "-4")
                        {
                            strMedId = string.Empty;
                        }
                        else if (prmErrCode.Value.ToString() == "0")
                        {
                            strMedId = prmMedId.Value.ToString();
                            bState = strMedId.Length > 0;
                        }


                    }

                }

            }
            catch (Exception ex)
            {
                CatchHandler(ex, "sp_GetRenewMedID");
            }
            return bState;
        }
        /// <summary>
        /// Renew the medication based on medication ID, quantity, provider id 
        /// etc. This would be called if there is a 'RenewRX' record in database
        /// corresponding to the request message
        /// </summary>
        /// <param name="strOldMedId">Medication ID</param>
        /// <param name="strMedId">Medication ID</param>
        /// <param name="strTo">To Attribute for the request message</param>
        /// <param name="strQuantity">Refill count</param>
        /// <param name="strProviderId">Provider Id of the physician</param>
        /// <returns>True/False indicating successful execution of the operation
        /// </returns>
        public bool sp_RenewMed(string strOldMedId, ref string strMedId,
                                 string strTo, string strQuantity,
                                 string strProviderId)
        {
            return sp_RenewMed(strOldMedId, ref strMedId, strTo, strQuantity, strProviderId, String.Empty);
        }
        /// <summary>
        /// Renew the medication based on medication ID, quantity, provider id 
        /// etc. This would be called if there is a 'RenewRX' record in database
        /// corresponding to the request message
        /// </summary>
        /// <param name="strOldMedId">Medication ID</param>
        /// <param name="strMedId">Medication ID</param>
        /// <param name="strTo">To Attribute for the request message</param>
        /// <param name="strQuantity">Refill count</param>
        /// <param name="strProviderId">Provider Id of the physician</param>
        /// <param name="strEncounterId">Encounter Id</param>
        /// <returns>True/False indicating successful execution of the operation
        /// </returns>
        public bool sp_RenewMed(string strOldMedId, ref string strMedId,
                                 string strTo, string strQuantity,
                                 string strProviderId, string strEncounterId)
        {
            bool bState = false;
            DatabaseClient dbConnect = null;
            try
            {

                string enounter_id = string.Empty;

                // Only a 36-character value, the length of a hyphenated GUID string, is passed on
                // as the encounter; anything else is sent as empty. A null strEncounterId throws
                // here, and the catch reports it as a failed renewal.
                if( strEncounterId.Length == 36)
                {
                    enounter_id = strEncounterId;
                }

                dbConnect = new DatabaseClient(InstanceMgr.ProcessInstance);
                // This method neither checks IsConnected nor wraps the client in using; the
                // finally below is the only cleanup.
                dbConnect.LoadProvider();
                int error = 0;
                string resultmsg = "";
                Guid med_id = Guid.Empty;
                string pio_enc_id = enounter_id;

                ServerDateTime now = new ServerDateTime();

                SmartParam prmErrCode = new SmartParam("po_result_code", error, ParameterDirection.InputOutput);
                SmartParam prmErrMsg = new SmartParam("po_result_message", resultmsg, ParameterDirection.InputOutput);
                SmartParam prmMedId = new SmartParam("po_new_med_id", med_id.ToString(), ParameterDirection.Output);
                SmartParam prmEncounterId = new SmartParam("pio_enc_id", pio_enc_id, ParameterDirection.InputOutput);

				dbConnect.ExecuteStoredProcedure(
                    "ng_renew_patient_med",
                    prmErrCode,
                    prmErrMsg,
                    prmEncounterId,
                    new SmartParam("pi_can_create_encounter", 'Y'),
                    prmMedId,
                    new SmartParam("pi_old_med_id", strOldMedId),
                    new SmartParam("pi_provider_id", strProviderId),
                    new SmartParam("pi_user_id", strUserID),
                    new SmartParam("pi_rx_refill", strQuantity, ParameterDirection.Input),
                    new SmartParam("pi_modify_timestamp_tz", now.ReferenceId) ,
                    new SmartParam("pi_source_product", "EHR")
                    );

                // The procedure may hand back a different encounter id in pio_enc_id, but it is
                // kept only in this local and the caller never sees it.
                enounter_id = prmEncounterId.Value.ToString();
                strMedId = prmMedId.Value.ToString();
                // Success is set once the procedure returns without throwing. No result code or
                // message is read, so a failure reported only through po_result_code still returns
                // true.
                bState = true;


            }
            catch (Exception ex)
            {
                CatchHandler(ex, "sp_RenewMed");
            }
            finally
            {
                if (dbConnect != null)
                {
                    dbConnect.Dispose();
                }
            }

            return bState;

        }
        /// <summary>
        /// Add medications to the patient history. This procedure would be 
        /// invoked only when a NewRX is received and a patient is matched.
        /// </summary>
        /// <param name="rStat">The unmatched refill request containing 
        /// the tag elements of the new RX Request message
        /// </param>
        /// <param name="EnterpriseId">Enterprise ID</param>
        /// <param name="PracticeId">Practice ID</param>
        /// <param name="LocationId">Location ID</param>
        /// <param name="UserId">UserID</param>
        /// <returns>True/False indicating successful execution of the operation
        /// </returns>
        public bool AddPatientMed(UnmatchedRefillRequest rStat, string EnterpriseId, string PracticeId, string LocationId, string UserId)
        {
            bool bState = false;

            try
            {
                ClearErrors();
                int iRefills = 1;
                // Convert.ToInt32(UserId) throws on a non-numeric id, and the outer catch then
                // returns false with Error set.
                MedicationRenewalDbHelper _rf = new MedicationRenewalDbHelper(EnterpriseId, PracticeId, LocationId, rStat.GalraNoData.ProviderID, rStat.GalraNoData.PatientID, Convert.ToInt32(UserId));
                try
                {
                    // A missing or non-numeric RefillsGranted falls back to one refill rather than
                    // failing the whole add.
                    iRefills = Convert.ToInt32(rStat.ResponseData.RefillsGranted);

                }
                catch (Exception)
                {
                    iRefills = 1;
                }
                //use the same method as manual NEW Rx
                bState = _rf.RefillAddPatientMedication(rStat, iRefills);
            }
            catch (Exception ex)
            {
                CatchHandler(ex, "sp_AddPatientMed");
            }
            
            return bState;
        }
        /// <summary>
        /// Entry point where hte transaction of matching actually begins
        /// </summary>
        /// <param name="strMessageID">MessageID of the request</param>
        /// <param name="strPatientID">Person ID of the patient</param>
        /// <param name="strNDCID">NDC ID of the medication</param>
        /// <returns>True/False indicating successful execution of the operation.
        /// </returns>
        public bool sp_MatchItem(string strMessageID, string strPatientID,
                                  string strNDCID)
        {
            bool bState = false;
            DatabaseClient dbConnect = null;
            try
            {
                dbConnect = new DatabaseClient(InstanceMgr.ProcessInstance);
                if (dbConnect != null && dbConnect.IsConnected)
                {
                    string strTaskId = string.Empty;
                    SmartParam prmMesageID = new SmartParam("pi_request_id", strMessageID, ParameterDirection.Input);
                    SmartParam prmPatientID = new SmartParam("pi_person_id", strPatientID, ParameterDirection.Input);
                    SmartParam prmNDCID = new SmartParam("pi_ndc_id", strNDCID, ParameterDirection.Input);

                    SmartParam prmTaskID = new SmartParam("po_task_id", strTaskId, ParameterDirection.Output);
                    // Success means only that the procedure ran; po_task_id is never read back.
                    dbConnect.ExecuteStoredProcedure("ng_ss_match_refill_item", prmMesageID, prmPatientID, prmNDCID, prmTaskID);

                    bState = true;
                }
            }
            catch (Exception ex)
            {
                CatchHandler(ex, "sp_MatchItem");
            }
            finally
            {
                if (dbConnect != null)
                {
                    dbConnect.Dispose();
                }
            }
            return bState;
        }
        /// <summary>
        /// Retrieve the unmatched items so that the physician/user can pick and 
        /// match again
        /// </summary>
        /// <param name="ds">out parameter containing the dataset with unmatched
        /// database items</param>
        /// <param name="Enterprise_id">Enterprise id</param>
        /// <param name="Practice_id">Practice id</param>
        /// <returns>True/False indicatuing successful execution of the operation
        /// </returns>
        public bool sp_GetUnmatchedItems(ref DataSet ds, string Enterprise_id, string Practice_id)
        {
            return sp_GetUnmatchedItems(ref ds, Enterprise_id, Practice_id, string.Empty);
        }
        /// <summary>
        /// Retrieve the unmatched items so that the physician/user can pick and 
        /// match again
        /// </summary>
        /// <param name="ds">out parameter containing the dataset with unmatched
        /// database items</param>
        /// <param name="Enterprise_id">Enterprise id</param>
        /// <param name="Practice_id">Practice id</param>
        /// <param name="Provider_id">Provider ID</param>
        /// <returns>True/False indicatuing successful execution of the operation
        /// </returns>
        public bool sp_GetUnmatchedItems(ref DataSet ds, string Enterprise_id, string Practice_id, string Provider_id)
        {
            bool bState = false;
            DatabaseClient dbConnect = null;
            try
            {
                // Anything other than a 36-character id is treated as "no provider filter" and
                // sent as an empty string. A null Provider_id throws here and the method returns
                // false.
                if (Provider_id.Length != 36)
                {
                    Provider_id = string.Empty;
                }
                dbConnect = new DatabaseClient(InstanceMgr.ProcessInstance);
                if (dbConnect != null && dbConnect.IsConnected)
                {
                    List<SmartParam> prmsUnmatchedRecords = new List<SmartParam>();
                    prmsUnmatchedRecords.Add(new SmartParam("pi_user_id", strUserID, ParameterDirection.Input));
                    prmsUnmatchedRecords.Add(new SmartParam("pi_enterprise_id", Enterprise_id, ParameterDirection.Input));
                    prmsUnmatchedRecords.Add(new SmartParam("pi_practice_id", Practice_id, ParameterDirection.Input));
                    prmsUnmatchedRecords.Add(new SmartParam("pi_provider_id", Provider_id, ParameterDirection.Input));
                    // Sends 1 or 0 depending on whether inclusion is enabled for the current
                    // environment.
                    prmsUnmatchedRecords.Add(new SmartParam("pi_enable_exclusion", CurrentEnv.IsInclusionEnabled() ? 1 : 0, ParameterDirection.Input));

                    SmartDataTable _sdt = new SmartDataTable("ng_ss_get_unmatched_requests", dbConnect, prmsUnmatchedRecords.ToArray());
                    ds = _sdt.DataTable.DataSet;

                    bState = true;
                }
            }
            catch (Exception ex)
            {
                CatchHandler(ex, "sp_GetUnmatchedItems");
            }
            finally
            {
                if (dbConnect != null)
                {
                    dbConnect.Dispose();
                }
            }

            return bState;
        }
        /// <summary>
        /// Search the Med Name Search Table, If a match exists, and is enabled, 
        /// the med name will be rejected
        /// </summary>
        /// <param name="med_name"></param>
        /// <param name="ds"></param>
        /// <returns></returns>
        public bool sp_MedNameSearch(string med_name, ref DataSet ds)
        {
            bool bState = false;
            DatabaseClient dbConnect = null;
            
            try
            {
                dbConnect = new DatabaseClient(InstanceMgr.ProcessInstance);
                if ((dbConnect != null) && (dbConnect.IsConnected))
                {
                   
                    SmartParam prmMedName = new SmartParam("pi_med_name",med_name,ParameterDirection.Input);
                  
                    SmartDataTable smdtResults = new SmartDataTable("ng_med_name_search", dbConnect, prmMedName);   
                    ds = smdtResults.DataTable.DataSet;
                    // A match means the name is in the search table, so true here is a rejection
                    // of the med name.
                    bState = ds.Tables[0].Rows.Count > 0;

                }

            }
            catch (Exception ex)
            {
                CatchHandler(ex, "sp_MedNameSearch");
                bState = false;
            }
            finally
            {
                if (dbConnect != null)
                {
                    dbConnect.Dispose();
                }
            }
            return bState;
        }
        #endregion


        #region Preferences and Settings
        public bool qry_GetProvidersForPractice(ref DataSet ds, string strPractice)
        {
            using (DatabaseClient dbConnect = new DatabaseClient(InstanceMgr.ProcessInstance))
            {
                if (dbConnect != null && dbConnect.IsConnected)
                {
                    String QueryString = "SELECT " +
                                 "     ppm.provider_id, " +
                                 "     pm.last_name, " +
                                 "     pm.first_name " +
                                 "FROM " +
                                 "   provider_mstr pm " +
                                 "INNER JOIN " +
                                 " provider_practice_mstr ppm " +
                                 "ON " +
                                 " ppm.provider_id = pm.provider_id " +
                                 "AND " +
                                 " ppm.attending_ind = 'Y' " +
                                 "AND " +
                                 " pm.delete_ind <> 'Y' " +
                                 "AND " +
                                 " ppm.practice_id = p1 " +
                                 "ORDER BY " +
                                 " last_name, first_name ";
                    SmartParam _prmPractice = new SmartParam("p1", strPractice);
                    SmartDataTable _sdt = new SmartDataTable(QueryString, dbConnect, _prmPractice);

                    ds = _sdt.DataTable.DataSet;
                }

            }

            return true;
        }
        #endregion
        #endregion

        #region 9113 Methods
        /// <summary>
        /// This entry is made at the point of a manual 'match' where the matched data could be modified by the 
        /// user sans Match. Exposed to support post database entry, 'false posotives - patient entry' issue.
        /// </summary>
        /// <param name="RequestID">Request ID</param>
        /// <param name="NDC">NDC</param>
        /// <param name="PatientID">Patient ID</param>
        /// <param name="UserID">User ID</param>
        internal void ApplyMatchedValues(string RequestID, string NDC, string PatientID, string UserID)
        {
            using (DatabaseClient dbConnect = new DatabaseClient(InstanceMgr.ProcessInstance))
            {
                if (dbConnect != null && dbConnect.IsConnected)
                {
                    String QueryString = "UPDATE rx_refill_request SET " +
                                 "matched_person_id = p1, " +
                                 "ndc_id = p2, " +
                                 "modify_timestamp = GETDATE(), " +
                                 "modified_by = p3 " +
                                 "WHERE request_id = p4";
                    // Both updates run on the same client with no transaction. If the second
                    // throws, the request row stays changed, and the exception reaches the caller.
                    int _intRecordsAffected = dbConnect.ExecuteNonQuery(QueryString, new SmartParam("p1",PatientID), new SmartParam("p2",NDC),new SmartParam("p3",UserID),new SmartParam("p4",  RequestID));
                    //audit table as well
                    String QueryString2 = "UPDATE erx_message_history SET " +
                                 "person_id = p1, " +
                                 "modify_timestamp = GETDATE(), " +
                                 "modified_by = p2 " +
                                 "WHERE message_id = p3";
                     _intRecordsAffected = dbConnect.ExecuteNonQuery(QueryString2, new SmartParam("p1", PatientID), new SmartParam("p2", UserID), new SmartParam("p3", RequestID));

                }
            }
        }
        /// <summary>
        /// Get the unmatched refill provider Id for the given practice
        /// </summary>
        /// <param name="PracticeID">Practice ID</param>
        /// <returns>Unmatched refill provider id if the record exists. Otherwise,
        /// 0. </returns>
        public int GetInitialUnMatchedRefillProvider(string PracticeID)
        {
            int iRetVal = 0;

            using (DatabaseClient dbConnect = new DatabaseClient(InstanceMgr.ProcessInstance))
            {
                if (dbConnect != null && dbConnect.IsConnected)
                {
                    SmartDataTable _sdt =
                        new SmartDataTable("SELECT p.unmatched_refill_provider_pref FROM practice_misc p " +
                                                "WHERE p.practice_id = p1",
                         dbConnect,
                         new SmartParam("p1", PracticeID));
                    try
                    {
                        if ((_sdt != null) && (_sdt.Count > 0))
                        {
                            // Returns 0 when the practice has no practice_misc row.
                            iRetVal = _sdt[0][0].GetInt32Safe();
                        }
                    }
                    finally
                    {
                        if (_sdt != null)
                        {
                            _sdt.Dispose();
                        }

                    }
                }
            }
            return iRetVal;
        }

        /// <summary>
        /// Get the unit description for the given unit code
        /// </summary>
        /// <param name="UnitCode">Unit Code</param>
        /// <returns>Unit Description</returns>
        public string GetUnitDescriptionFromCode(string UnitCode)
        {
            // "Unspecified" is returned when neither table has an available description or the
            // value is null.
            string strUnitDescription = "Unspecified";
            StringBuilder strQueryBuilder = new StringBuilder();
            
            strQueryBuilder.Append(" SELECT TOP  1 quantity_qualifier_desc ");
            strQueryBuilder.Append(" FROM fdb_ncpdp_potency_mstr  ");
            strQueryBuilder.Append(" WHERE quantity_qualifier_code = @unitcode ");
            strQueryBuilder.Append(" AND available_ind = 'Y' ");
            // Both tables are searched, and UNION drops duplicate descriptions; only the first row
            // read is used. Each branch gets its own parameter name, though both carry the same
            // code.
            strQueryBuilder.Append(" UNION ");
            strQueryBuilder.Append(" SELECT TOP  1 quantity_qualifier_desc ");
            strQueryBuilder.Append(" FROM fdb_ncpdp_qq_mstr  ");
            strQueryBuilder.Append(" WHERE quantity_qualifier_code = @paramunitcode ");
            strQueryBuilder.Append(" AND available_ind = 'Y' ");

            List<SmartParam> lstParams = new List<SmartParam>();
            lstParams.Add(new SmartParam("@unitcode", UnitCode));
            lstParams.Add(new SmartParam("@paramunitcode", UnitCode));

            // Connection state is not checked here, unlike the other lookups. A failure throws to
            // the caller.
            using (DatabaseClient _dbConnect = new DatabaseClient(InstanceMgr.ProcessInstance))
            {
                using (SmartDataReader _sdr = new SmartDataReader(strQueryBuilder.ToString(), _dbConnect, lstParams.ToArray()))
                {
                    
                    if (_sdr.Read())
                    {
                        strUnitDescription =  !_sdr[0].IsNull ? _sdr[0].GetValue().ToString().Trim() : strUnitDescription;
                    }
                }
            }

            return strUnitDescription;
        }

        /// <summary>
        /// Checks the availability of medication based on NDC received in the refill request. 
        /// Here we are checking the 'available_ind' field to check availability
        /// </summary>
        /// <param name="NDC">NDC received in refill request</param>
        /// <returns>True/False indicating availability of medication.</returns>
        public bool EnsureMedicationAvailability(string NDC)
        {

            bool blnMedAvailable = false;

            using (DatabaseClient dbconnect = new DatabaseClient(InstanceMgr.ProcessInstance))
            {
                if (dbconnect != null && dbconnect.IsConnected)
                {
                    SmartDataTable sdtCheckMedAvalable =
                              new SmartDataTable("ng_ss_get_drug_data",
                                                  dbconnect,
                                                  new SmartParam("NDC", NDC)
                                                  );
                    try
                    {
                        if ((sdtCheckMedAvalable != null) && (sdtCheckMedAvalable.Count > 0))
                        {
                            // Only the first row's available_ind is read. With no rows the drug is
                            // treated as unavailable.
                            blnMedAvailable = sdtCheckMedAvalable[0]["available_ind"].GetIndicator();
                        }
                    }
                    finally
                    {
                        if (sdtCheckMedAvalable != null)
                        {
                            sdtCheckMedAvalable.Dispose();
                        }

                    }
                }
            }
            return blnMedAvailable;
        }

        #endregion
    }
    #endregion
}
