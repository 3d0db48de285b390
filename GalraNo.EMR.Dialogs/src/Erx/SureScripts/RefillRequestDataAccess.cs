/*
 * Reads and updates refill request data, reference drug and diagnosis data, and patient allergy,
 * diagnosis, medication and person records. Each public method except sp_RenewMed opens its own
 * connection through Utility.OpenDBConnection inside a using block, runs one stored procedure or
 * one parameterized query, and returns results through a ref DataSet or ref string alongside a
 * bool. The methods with try/catch route exceptions to CatchHandler, which records them in the
 * shared ErrorMessage field read through Error; the others let exceptions reach the caller.
 * UserContext must be set before sp_RenewMed and sp_GetUnmatchedItems, because both send that
 * value as the user id.
 */
namespace GalraNo.Erx.SureScripts
{
    using System;
    using GalraNo.Data;
    using System.Data;
    using GalraNo.Core;

    /// <summary>
    /// Holds two pieces of per-instance state: the last error text and the user id sent to
    /// procedures. Nothing is synchronized, so concurrent callers sharing one instance could
    /// overwrite each other's Error.
    /// </summary>
    internal class RefillRequestDataAccess
    {
        #region Private Members
        /// <summary>
        /// Written only by the constructor and CatchHandler. It is never cleared when a later call
        /// succeeds, so check each method's bool result before reading Error.
        /// </summary>
        private string ErrorMessage;
        /// <summary>
        /// Defaults to "0" until UserContext is assigned. It is sent as pi_user_id by sp_RenewMed
        /// and sp_GetUnmatchedItems.
        /// </summary>
        private string strUserID;
        #endregion
        #region Public Members
        public RefillRequestDataAccess()
        {
            this.ErrorMessage = string.Empty;
            this.strUserID = "0";
        }

        /// <summary>
        /// Returns the text of the most recent failure caught by a method with a try/catch. The
        /// query methods without try/catch never set it.
        /// </summary>
        public string Error
        {
            get
            {
                return this.ErrorMessage;
            }
        }

        public string UserContext
        {
            get
            {
                return this.strUserID;
            }
            set
            {
                this.strUserID = value;
            }
        }
        #endregion
        #region Private Methods
        /// <summary>
        /// Builds the error text as the function name, a newline, then the exception message. For
        /// example, a failure in sp_MatchItem with message "Timeout" gives "sp_MatchItem\nTimeout".
        /// A null exception gives "name: No message". The inner catch keeps a formatting failure
        /// from escaping; in that case the secondary exception's message is stored instead.
        /// </summary>
        private void CatchHandler(System.Exception eEx, string sFunction)
        {
            try
            {
                string strError;

                if (eEx == null)
                {
                    strError = sFunction + ": No message";
                }
                else
                {
                    strError = string.Format("{0}\n{1}",sFunction, eEx.Message);
                }                            
                this.ErrorMessage = strError;
            }
            catch (System.Exception eException)
            {
                this.ErrorMessage = eException.Message;
            }
        }
        #endregion

        /// <summary>
        /// Returns true only when the first result table has at least one row. If the connection is
        /// null or not connected, ds is left as passed and the result is false. If the result set
        /// has no tables, indexing Tables[0] throws, and the catch records the error.
        /// </summary>
        public bool sp_GetRefillMessage(ref DataSet ds, string strMessageID)
        {
            bool blnRetVal = false;
            try
            {
                // while refill request messages are being treated as a separate table, 
                // we need to retrieve full message with stored procedure rather than select strings
                using (DatabaseClient connection = Utility.OpenDBConnection())
                {
                    // A null connection is legal inside using, because C# skips Dispose on null.
                    // This check keeps the call below from dereferencing it.
                    if (connection != null)
                    {
                        if(connection.IsConnected)
                        {
                            SmartParam param1 = new SmartParam("MessageID", strMessageID, ParameterDirection.Input);

                            SmartDataTable sdtab = new SmartDataTable("ng_ss_get_msg_by_ID", connection, param1);

                            // Replaces the caller's DataSet with the one that owns the returned
                            // table. Any DataSet the caller passed in is no longer referenced
                            // through ds.
                            ds = sdtab.DataTable.DataSet;

                            blnRetVal = ds.Tables[0].Rows.Count > 0;
                        }
                    }
                }
            }
            catch (System.Exception eEx)
            {
                this.CatchHandler(eEx, "sp_GetRefillMessage");
            }
            return blnRetVal;
        }

        /// <summary>
        /// Writes one audit row through ng_med_audit_dur. AuditID is passed by ref but is only sent
        /// as input; the method never assigns it. The two output parameters are not read afterward,
        /// so the result is true whenever the procedure call completes without an exception,
        /// whatever result code the procedure reports.
        /// </summary>
        public bool sp_AddMedDurAudit(ref string AuditID, int iUserId, int iEventType, int iSource, string strCause, string strWarning, string strCauseText, string strOverrideText)
        {
            bool blnRetVal = false;
            try
            {
                using (DatabaseClient connection = Utility.OpenDBConnection())
                {
                    int iRetCode = 0;
                    string strRetMsg = string.Empty;

                    if (connection != null)
                    {
                        if(connection.IsConnected)
                        {
                            SmartParam param1 = new SmartParam("po_result_code", iRetCode, ParameterDirection.Output);
                            SmartParam param2 = new SmartParam("po_result_message", strRetMsg, ParameterDirection.Output);
                            SmartParam param3 = new SmartParam("uniq_audit_id", AuditID, ParameterDirection.Input);
                            SmartParam param4 = new SmartParam("created_by", iUserId, ParameterDirection.Input);
                            SmartParam param5 = new SmartParam("event_type_id", iEventType, ParameterDirection.Input);
                            SmartParam param6 = new SmartParam("dur_source", iSource, ParameterDirection.Input);
                            // dur_action is always sent as 1 from this method; callers cannot
                            // choose another value.
                            SmartParam param7 = new SmartParam("dur_action", 1, ParameterDirection.Input);
                            SmartParam param8 = new SmartParam("event_data", strCause, ParameterDirection.Input);
                            SmartParam param9 = new SmartParam("event_text", strWarning, ParameterDirection.Input);
                            SmartParam param10 = new SmartParam("causative_agent", strCauseText, ParameterDirection.Input);
                            SmartParam param11 = new SmartParam("override_text", strOverrideText, ParameterDirection.Input);

                            connection.ExecuteStoredProcedure("ng_med_audit_dur", param1, param2, param3, param4, param5, param6, param7, param8, param9, param10, param11);
                            blnRetVal = true;
                        }
                    }
                }
            }
            catch (System.Exception eEx)
            {
                this.CatchHandler(eEx, "sp_AddMedDurAudit");
            }
            return blnRetVal;
        }

        /// <summary>
        /// Clears the unmatched flag on one refill request row by setting unmatched_request_ind to
        /// 'N'. Any non-negative affected-row count counts as success, so zero matching rows still
        /// returns true. There is no try/catch, so database exceptions reach the caller and Error
        /// is not updated.
        /// </summary>
        public bool qy_SetMatched(string strMessageID)
        {
            bool blnRetVal = false;
            using (DatabaseClient connection = Utility.OpenDBConnection())
            {
                if (connection != null)
                {
                    if(connection.IsConnected)
                    {
                        if(connection.ExecuteNonQuery("UPDATE rx_refill_request SET unmatched_request_ind = 'N' WHERE request_id = p1", new SmartParam("p1",strMessageID)) >= 0)
                        {
                            blnRetVal = true;
                        }
                    }
                }
            }
            return blnRetVal;
        }

        /// <summary>
        /// Removes the refill request row with this id. As in qy_SetMatched, a count of zero
        /// deleted rows still returns true, and exceptions propagate to the caller.
        /// </summary>
        public bool qy_DeleteUnmatched(string strMessageID)
        {
            bool blnRetVal = false;
            using (DatabaseClient connection = Utility.OpenDBConnection())
            {
                if (connection != null)
                {
                    if(connection.IsConnected)
                    {
                        if(connection.ExecuteNonQuery("DELETE FROM rx_refill_request WHERE request_id = p1", new SmartParam("p1", strMessageID)) >= 0)
                        {
                            blnRetVal = true;
                        }
                    }
                }
            }
            return blnRetVal;
        }

        /// <summary>
        /// Lists hic_seqn, hic_desc and hic_root for one hicl_seqno by joining hiclseqnohic to
        /// hictbl on hic_seqn. It always returns true, even when no connection was made and ds was
        /// left untouched, so callers must inspect ds itself.
        /// </summary>
        public bool qy_GetDataFromHicl(string strHiclSeqno, ref DataSet ds)
        {
            using (DatabaseClient connection = Utility.OpenDBConnection())
            {
                if (connection != null)
                {
                    if(connection.IsConnected)
                    {
                        SmartDataTable sdatatable = new SmartDataTable("SELECT\th.hic_seqn, h.hic_desc, h.hic_root " +
                            "FROM\thiclseqnohic s, hictbl h " +
                            "WHERE hicl_seqno = p1 " +
                            "AND h.hic_seqn = s.hic_seqn ", connection,
                            new SmartParam("p1", strHiclSeqno));
                        ds = sdatatable.DataTable.DataSet;
                    }
                }
            }
            return true;
        }

        /// <summary>
        /// Looks up the dam_agcsp and dam_agccs codes for one hic_seqn in dammstr, together with
        /// their descriptions from damagcdesc and damacsdesc. Like the other qy_/qry_ methods
        /// without try/catch, it returns true unconditionally and lets exceptions propagate.
        /// </summary>
        public bool qry_GetDAMdataForAllergy(int iAllergy, ref System.Data.DataSet ds)
        {
            using (DatabaseClient connection = Utility.OpenDBConnection())
            {
                if (connection != null)
                {
                    if(connection.IsConnected)
                    {
                        SmartDataTable sdatatable = new SmartDataTable("SELECT d.dam_agcsp, d.dam_agccs, c.dam_agccsd, s.dam_agcspd " +
                            "FROM\tdammstr d, damacsdesc c, damagcdesc s " +
                            "WHERE d.hic_seqn = p1 " +
                            "AND c.dam_agccs = d.dam_agccs " +
                            "AND s.dam_agcsp = d.dam_agcsp ", connection,
                            new SmartParam("p1", iAllergy));

                        ds = sdatatable.DataTable.DataSet;
                    }
                }
            }
            return true;
        }

        /// <summary>
        /// Returns distinct allergy rows of type '1' for one person, with allergy_id aliased as
        /// hic_seqn. The description comes from allergy_mstr matched on both allergy type and
        /// allergy id. Resolved allergies are included, with date_resolved set, so callers filter
        /// them if needed.
        /// </summary>
        public bool qy_GetCurrentType1Allergies(string strPersonID, ref System.Data.DataSet ds)
        {
            using (DatabaseClient connection = Utility.OpenDBConnection())
            {
                if (connection != null)
                {
                    if(connection.IsConnected)
                    {
                        SmartDataTable sdatatable = new SmartDataTable("SELECT DISTINCT p.allergy_id AS hic_seqn, p.enterprise_id, p.practice_id, p.allergy_type_id, p.allergy_comment, p.date_resolved, a.description " +                           
                            "FROM \tpatient_allergy p, allergy_mstr a " +
                            "WHERE person_id = p1 " +
                            "AND p.allergy_type_id = '1' " +
                            "AND p.allergy_type_id = a.allergy_type_id " +
                            "AND a.allergy_id = p.allergy_id ", connection,
                            new SmartParam("p1", strPersonID));

                        ds = sdatatable.DataTable.DataSet;
                    }
                }
            }
            return true;
        }

        /// <summary>
        /// Returns distinct allergy rows of type '3' for one person. Only allergies whose
        /// allergy_id appears as a dam_agcsp in dammstr are kept, and each row carries that
        /// dam_agccs code. Resolved entries are not excluded.
        /// </summary>
        public bool qy_GetCurrentType3Allergies(string strPersonID, ref DataSet ds)
        {
            using (DatabaseClient connection = Utility.OpenDBConnection())
            {
                if (connection != null)
                {
                    if(connection.IsConnected)
                    {
                        SmartDataTable sdatatable = new SmartDataTable("SELECT DISTINCT a.allergy_id, p.enterprise_id, p.practice_id, p.allergy_type_id, d.dam_agccs, a.description, p.date_resolved " +                           
                            "FROM \tpatient_allergy p, allergy_mstr a, dammstr d " +
                            "WHERE person_id = p1 " +
                            "AND p.allergy_type_id = '3' " +
                            "AND\ta.allergy_id = p.allergy_id " +
                            "AND d.dam_agcsp = a.allergy_id ", connection,
                            new SmartParam("p1", strPersonID));

                        ds = sdatatable.DataTable.DataSet;
                    }
                }
            }
            return true;
        }

        /// <summary>
        /// Returns one person's distinct diagnoses within a single enterprise and practice, keeping
        /// only codes with icd9cm_code_type 'D'. getdate() adds the database server's current time
        /// as an unnamed column, which callers can only reach by position.
        /// </summary>
        public bool qy_GetPatientDiagnoses(string strPersonID, ref DataSet ds, string Enterprise, string Practice)
        {
            using (DatabaseClient connection = Utility.OpenDBConnection())
            {
                if (connection != null)
                {
                    if(connection.IsConnected)
                    {
                        SmartDataTable sdatatable = new SmartDataTable("SELECT distinct p.icd9cm_code_id, p.description, p.date_resolved, getdate(), p.enterprise_id, p.practice_id " +
                            " FROM patient_diagnosis p, icd9cm_code_mstr d " +
                            "WHERE d.icd9cm_code_id  = p.icd9cm_code_id AND icd9cm_code_type = 'D' " +
                            "AND person_id =p1 " +
                            " AND p.enterprise_id = p2 " +
                            "AND p.practice_id = p3",
                            connection, new SmartParam("p1", strPersonID), new SmartParam("p2", Enterprise), new SmartParam("p3", Practice));
                        ds = sdatatable.DataTable.DataSet;
                    }
                }
            }
            return true;
        }

        /// <summary>
        /// Returns a person's medication rows for one enterprise and practice, joining
        /// patient_medication, fdb_medication and medication on ndc_id. Stopped medications stay in
        /// the result with date_stopped set. Nothing is made distinct, so duplicate joins on the
        /// same ndc_id produce repeated rows.
        /// </summary>
        public bool qy_GetAllPatientMedications(string strPersonID, ref DataSet ds, string Enterprise, string Practice)
        {
            using (DatabaseClient connection = Utility.OpenDBConnection())
            {
                if (connection != null)
                {
                    if(connection.IsConnected)
                    {
                        SmartDataTable sdatatable = new SmartDataTable("SELECT F.ndc_id, F.gcn, F.brand_name, F.generic_name, F.dose, F.dose_form_desc, F.route_desc," +
                        "M.default_qty, M.default_refills, M.default_generic_ok, M.default_sig, F.hicl_seqno, F.gcn_seqno, f.dea_id,PM.selected_generic_ind, PM.start_date, pm.date_stopped " +
                        "FROM medication M, fdb_medication F, patient_medication PM " +
                        " WHERE M.ndc_id = F.ndc_id AND pm.ndc_id = f.ndc_id " +
                        "AND person_id =p1 " +
                        " AND PM.enterprise_id = p2 " +
                            "AND PM.practice_id = p3",
                            connection, new SmartParam("p1", strPersonID), new SmartParam("p2", Enterprise), new SmartParam("p3", Practice));
                        ds = sdatatable.DataTable.DataSet;
                    }
                }
            }
            return true;
        }

        /// <summary>
        /// Same lookup as the code part of qry_GetDAMdataForAllergy, without descriptions. iAllergy
        /// is taken by ref but is never modified.
        /// </summary>
        public bool qy_GetDAMCodesForAllergy(ref int iAllergy, ref DataSet ds)
        {
            using (DatabaseClient connection = Utility.OpenDBConnection())
            {
                if (connection != null)
                {
                    if(connection.IsConnected)
                    {
                        SmartDataTable sdatatable = new SmartDataTable("SELECT d.dam_agcsp, d.dam_agccs " +
                            " FROM\tdammstr d WHERE\td.hic_seqn = p1 ", connection, new SmartParam("p1", iAllergy));

                        ds = sdatatable.DataTable.DataSet;
                    }
                }
            }
            return true;
        }

        /// <summary>
        /// Fetches the id and description for one exact icd9cm_code_id. An unknown code yields an
        /// empty table, and the result is still true.
        /// </summary>
        public bool qry_GetICD9Code(string strICD9Code, ref DataSet ds)
        {
            using (DatabaseClient connection = Utility.OpenDBConnection())
            {
                if (connection != null)
                {
                    if(connection.IsConnected)
                    {
                        SmartDataTable sdatatable = new SmartDataTable("SELECT icd9cm_code_id, description " +
                        "  FROM icd9cm_code_mstr WHERE icd9cm_code_id = p1 ",
                            connection, new SmartParam("p1", strICD9Code));
                        ds = sdatatable.DataTable.DataSet;
                    }
                }
            }
            return true;
        }

        /// <summary>
        /// Returns the distinct ddxcn values for one gcn_seqno. Those values are the kind that
        /// qry_GetdxCodesFromDdxn filters on through its iDxcn argument.
        /// </summary>
        public bool qry_GetDXCNFromGcn(int iGCNSeqno, ref DataSet ds)
        {
            using (DatabaseClient connection = Utility.OpenDBConnection())
            {
                if (connection != null)
                {
                    if(connection.IsConnected)
                    {
                        SmartDataTable sdatatable = new SmartDataTable("SELECT DISTINCT ddxcn " +
                        " FROM rddcmg0 WHERE gcn_seqno = p1 ",
                            connection, new SmartParam("p1", iGCNSeqno));
                        ds = sdatatable.DataTable.DataSet;
                    }
                }
            }
            return true;
        }

        /// <summary>
        /// Joins rddcmma1, rfmlisr0 and rfmldx0 for one ddxcn and one diagnosis code matched
        /// against search_icd9m. It keeps only rows with fml_clin_code '03' and sorts by
        /// fml_nav_code, then ddxcn_sl, so rows come back grouped by navigation code.
        /// </summary>
        public bool qry_GetdxCodesFromDdxn(int iDxcn, string strDiag, ref DataSet ds)
        {
            using (DatabaseClient connection = Utility.OpenDBConnection())
            {
                if (connection != null)
                {
                    if(connection.IsConnected)
                    {
                       SmartDataTable sdatatable = new SmartDataTable("SELECT r.ddxcn, r.ddxcn_sl, r.dxid, s.fml_nav_code, x.dxid_desc56 " +
                             "   FROM rddcmma1 r, rfmlisr0 s, rfmldx0 x " +
                            " WHERE ddxcn = p1 " +
                            "AND r.dxid = s.RELATED_DXID " +
                            "AND s.search_icd9m = p2 " +
                            "AND s.fml_clin_code = '03' " +
                            "AND x.dxid = s.related_dxid " +
                            "ORDER by fml_nav_code , ddxcn_sl",
                            connection, new SmartParam("p1", iDxcn), new SmartParam("p2", strDiag));
                        ds = sdatatable.DataTable.DataSet;
                    }
                }
            }
            return true;
        }

        /// <summary>
        /// Reads name, address, phone, birth date and sex for one person_id. Returns true even when
        /// the person does not exist; an empty table is the only signal of that.
        /// </summary>
        public bool qry_GetPersonByPersonID(string strPersonID, ref System.Data.DataSet ds)
        {
            using (DatabaseClient connection = Utility.OpenDBConnection())
            {
                if (connection != null)
                {
                    if(connection.IsConnected)
                    {
                        SmartDataTable sdatatable = new SmartDataTable("SELECT last_name, first_name, middle_name,address_line_1, address_line_2, City, state, zip, home_phone, date_of_birth, sex " +
                            "FROM person WHERE person_id = p1 ",
                            connection, new SmartParam("p1", strPersonID));
                        ds = sdatatable.DataTable.DataSet;
                    }
                }
            }
            return true;
        }

        /// <summary>
        /// Converts a medid string to an int and lists the matching NDCs from fdb_ndc_medid_xref.
        /// An empty string returns false before any connection opens. A non-numeric value makes
        /// Convert.ToInt32 throw, which is recorded and returns false. A null string is not equal
        /// to string.Empty, and Convert.ToInt32 turns null into 0, so the query then runs for medid
        /// 0.
        /// </summary>
        public bool qry_GetNDCFromMedid(string strMedid, ref DataSet ds)
        {
            bool blnRetVal = false;

            // Get the NDC ID from MedID 
            try
            {
                if (strMedid == string.Empty)
                {
                    return false;
                }

                using (DatabaseClient connection = Utility.OpenDBConnection())
                {
                    if (connection != null)
                    {
                        if(connection.IsConnected)
                        {
                            int iMedid = Convert.ToInt32(strMedid);

                            // Both joins are LEFT OUTER, so every xref row appears even with no
                            // match. ndc_id comes from fdb_medication and ndc_id1 from
                            // fdb_med_single, and either can be null for an unmatched NDC.
                            SmartDataTable sdatatable = new SmartDataTable("SELECT f.ndc_id as ndc_id, s.ndc_id as ndc_id1 " +
                            "FROM fdb_ndc_medid_xref x " +
                            "LEFT OUTER JOIN fdb_med_single s on s.ndc_id = x.ndc " +
                            "LEFT OUTER JOIN fdb_medication f on f.ndc_id = x.ndc " +
                            "WHERE x.medid = p1 " +
                            "ORDER by ndc_id1 DESC ",
                                connection, new SmartParam("p1", iMedid));

                            ds = sdatatable.DataTable.DataSet;

                            blnRetVal = true;
                        }
                    }
                }
            }
            catch (System.Exception eEx)
            {
                this.CatchHandler(eEx, "qry_GetNDCFromMedid");
                blnRetVal = false;
            }

            return blnRetVal;
        }

        /// <summary>
        /// Asks ng_ss_get_refill_med_id for a person's medication id matching an NDC. Result code
        /// "-4" clears strMedId and returns false. Result code "0" copies the output id, and the
        /// method returns true only if that id is non-empty. Any other code leaves strMedId as the
        /// caller passed it and returns false.
        /// </summary>
        public bool sp_GetRenewMedID(string strPersonId, string strNDC, ref string strMedId)
        {
            bool blnRetVal = false;
            try
            {
                using (DatabaseClient connection = Utility.OpenDBConnection())
                {
                    string strResultMsg = string.Empty;
                    int iErrCode = 0;
                    
                    if (connection != null)
                    {
                        if (connection.IsConnected)
                        {                            
                            SmartParam param1 = new SmartParam("po_result_code", iErrCode, ParameterDirection.Output);
                            SmartParam param2 = new SmartParam("po_result_message", strResultMsg, ParameterDirection.Output);
                            SmartParam param3 = new SmartParam("po_medication_id", typeof(string), ParameterDirection.Output);
                            SmartParam param4 = new SmartParam("pi_person_id", strPersonId, ParameterDirection.Input);
                            SmartParam param5 = new SmartParam("pi_ndc_id", strNDC, ParameterDirection.Input);

                            connection.ExecuteStoredProcedure("ng_ss_get_refill_med_id", param1, param2, param3, param4, param5);

                            // This test unwraps the value as NGValue before converting it to text.
                            // The "0" test below converts param1.Value directly, so it depends on
                            // how that value type implements ToString.
                            if (((NGValue)param1.Value).Value.ToString() == "-4")
                            {
                                strMedId = string.Empty;
                            }

                            else if ((param1).Value.ToString() == "0")
                            {
                                strMedId = (param3.Value).ToString(); // return param3 value
                                blnRetVal = strMedId.Length > 0;
                            }
                        }
                    }
                }
            }
            catch (System.Exception eEx)
            {
                this.CatchHandler(eEx, "sp_GetRenewMedID");
            }                  
            return blnRetVal;
        }

        /// <summary>
        /// Renews without an encounter id. The empty string fails the 36-character check in the
        /// overload below, so no encounter id is sent.
        /// </summary>
        public bool sp_RenewMed(string strOldMedId, ref string strMedId, string strTo, string strQuantity, string strProviderId)
        {
            return this.sp_RenewMed(strOldMedId, ref strMedId, strTo, strQuantity, strProviderId, string.Empty);
        }

        /// <summary>
        /// Renews a patient medication through ng_renew_patient_med and returns the new id in
        /// strMedId. Unlike the other methods, it builds a DatabaseClient directly and calls
        /// LoadProvider, with no null or IsConnected check. It returns true whenever the procedure
        /// call does not throw; the po_result_code output is not examined. A null strEncounterId
        /// throws on .Length, which is caught and returns false.
        /// </summary>
        public bool sp_RenewMed(string strOldMedId, ref string strMedId, string strTo, string strQuantity, string strProviderId, string strEncounterId)
        {
            bool blnRetVal = false;
            try
            {
                using (DatabaseClient connection = new DatabaseClient())
                {
                    string strEncId = string.Empty;
                    // Only a 36-character value, the length of a hyphenated Guid string, is
                    // forwarded as the encounter id. Anything else, for example a 32-character id
                    // without hyphens, is replaced by an empty string.
                    if (strEncounterId.Length == 36)
                    {
                        strEncId = strEncounterId;
                    }
                    connection.LoadProvider();

                    int iErrCode = 0;
                    string strErrMsg = "";
                    System.Guid strMedIdTemp = new System.Guid();
                    string strEncTemp = strEncId;
                    ServerDateTime sdt = new GalraNo.Data.ServerDateTime();
                    // The loop runs for i from 0 through 255, so on DB2 the message parameter is
                    // sent as 256 spaces. On other database types it is sent as an empty string.
                    if (connection.DBType == DatabaseType.DB2)
                    {
                        // principal complication of DB2 larger strings
                        for (int i = 0; i <= 255; i++)
                        {
                            strErrMsg = strErrMsg + " ";
                        }
                    }
                    SmartParam param1 = new SmartParam("po_result_code", iErrCode, ParameterDirection.InputOutput);
                    SmartParam param2 = new SmartParam("po_result_message", strErrMsg, ParameterDirection.InputOutput);
                    SmartParam param3 = new SmartParam("po_new_med_id", strMedIdTemp.ToString(), ParameterDirection.Output);

                    SmartParam param4 = new SmartParam("pio_enc_id", strEncTemp, ParameterDirection.InputOutput);
                    // 'Y' lets the procedure create an encounter when pio_enc_id is empty.
                    // Encounter creation is therefore always allowed from this method.
                    SmartParam param5 = new SmartParam("pi_can_create_encounter", 'Y');

                    SmartParam param6 = new SmartParam("pi_old_med_id", strOldMedId);
                    SmartParam param7 = new SmartParam("pi_provider_id", strProviderId);
                    // Uses the current UserContext value. It is "0" unless the caller set it
                    // before this call.
                    SmartParam param8 = new SmartParam("pi_user_id", strUserID); // user id
                    SmartParam param9 = new SmartParam("pi_rx_refill", strQuantity, ParameterDirection.Input);
                    SmartParam param10 = new SmartParam("pi_modify_timestamp_tz", sdt.ReferenceId);
                    // Parameters are passed in the order param1, param2, param4, param5, param3,
                    // param6 and onward, not in the order they were declared.
                    connection.ExecuteStoredProcedure("ng_renew_patient_med", param1, param2, param4, param5, param3, param6, param7, param8, param9, param10);
                    
                    // The encounter id returned by the procedure is read into a local only and is
                    // not handed back to the caller.
                    strEncId = (param4.Value).ToString();
                    strMedId = (param3.Value).ToString();
                                
                    blnRetVal = true;
                }
            }
            catch(System.Exception eEx)
            {
                this.CatchHandler(eEx, "sp_RenewMed");
            }
                    
            return blnRetVal;
        }

        /// <summary>
        /// Calls ng_ss_match_refill_item for a request, patient and NDC. The po_task_id output is
        /// not read. True means only that the procedure ran without an exception.
        /// </summary>
        public bool sp_MatchItem(string strMessageID, string strPatientID, string strNDCID)
        {
            bool blnRetVal = false;

            try
            {
                using (DatabaseClient connection = Utility.OpenDBConnection())
                {
                    if (connection != null)
                    {
                        if(connection.IsConnected)
                        {
                            string strTaskId = string.Empty;

                            SmartParam param1 = new SmartParam("pi_request_id", strMessageID, ParameterDirection.Input);
                            SmartParam param2 = new SmartParam("pi_person_id", strPatientID, ParameterDirection.Input);
                            SmartParam param3 = new SmartParam("pi_ndc_id", strNDCID, ParameterDirection.Input);
                            SmartParam param4 = new SmartParam("po_task_id", strTaskId, ParameterDirection.Output);

                            connection.ExecuteStoredProcedure("ng_ss_match_refill_item", param1, param2, param3, param4);

                            blnRetVal = true;
                        }
                    }
                }
            }
            catch (System.Exception eEx)
            {
                this.CatchHandler(eEx, "sp_MatchItem");
            }
            
            return blnRetVal;
        }

        /// <summary>
        /// Forwards an empty provider id, which the overload below sends as is, so no single
        /// provider is named.
        /// </summary>
        public bool sp_GetUnmatchedItems(ref DataSet ds, string Enterprise_id, string Practice_id)
        {
            return this.sp_GetUnmatchedItems(ref ds, Enterprise_id, Practice_id, string.Empty);
        }   
        
      
        /// <summary>
        /// Fetches unmatched refill requests for an enterprise and practice through
        /// ng_ss_get_unmatched_requests, passing the current UserContext as pi_user_id. It returns
        /// true once the result set is assigned, even if that set has no rows.
        /// </summary>
        public bool sp_GetUnmatchedItems(ref DataSet ds, string Enterprise_id, string Practice_id, string Provider_id)
        {
            bool blnRetVal = false;

            try
            {
                // A provider id that is not exactly 36 characters is sent as an empty string
                // instead. A null Provider_id throws here; the catch records it and the method
                // returns false.
                if (Provider_id.Length != 36)
                {
                    Provider_id = string.Empty;
                }

                using (DatabaseClient connection = Utility.OpenDBConnection())
                {
                    if (connection != null)
                    {
                        if(connection.IsConnected)
                        {
                            SmartParam param1 = new SmartParam("pi_user_id", strUserID, ParameterDirection.Input);
                            SmartParam param2 = new SmartParam("pi_enterprise_id", Enterprise_id, ParameterDirection.Input);
                            SmartParam param3 = new SmartParam("pi_practice_id", Practice_id, ParameterDirection.Input);
                            SmartParam param4 = new SmartParam("pi_provider_id", Provider_id, ParameterDirection.Input);

                            SmartDataTable sdaTable = new SmartDataTable("ng_ss_get_unmatched_requests", connection, param1,param2,param3,param4);

                            ds = sdaTable.DataTable.DataSet;

                            blnRetVal = true;
                        }
                    }
                }
            }
            catch (System.Exception eEx)
            {
                this.CatchHandler(eEx, "sp_GetUnmatchedItems");                
            }

            return blnRetVal;
        }

        /// <summary>
        /// Runs ng_med_name_search for a medication name. It returns true only when the first
        /// result table has rows, so an empty search result and a failure both return false. Only
        /// in the failure case is Error updated.
        /// </summary>
        public bool sp_MedNameSearch(string med_name, ref DataSet ds)
        {
            bool blnRetVal = false;
            try
            {
                using (DatabaseClient connection = Utility.OpenDBConnection())
                {
                    if (connection != null)
                    {
                        if(connection.IsConnected)
                        {
                            SmartParam param1 = new SmartParam("pi_med_name", med_name, ParameterDirection.Input);

                            SmartDataTable sdaTable = new SmartDataTable("ng_med_name_search", connection, param1);

                            ds = sdaTable.DataTable.DataSet;

                            blnRetVal = ds.Tables[0].Rows.Count > 0;
                        }
                    }
                }
            }
            catch (System.Exception eEx)
            {
                this.CatchHandler(eEx, "sp_MedNameSearch");
                blnRetVal = false;
            }
            return blnRetVal;
        }

        /// <summary>
        /// Lists provider id, last name and first name for every provider linked to one practice,
        /// ordered by last name, then first name. Like the other query methods, it returns true
        /// even when no connection was made, and it lets exceptions propagate.
        /// </summary>
        public bool qry_GetProvidersForPractice(ref DataSet ds, string strPractice)
        {
            using (DatabaseClient connection = Utility.OpenDBConnection())
            {
                if (connection != null)
                {
                    if(connection.IsConnected)
                    {
                        SmartDataTable sdatatable= new SmartDataTable("SELECT ppm.provider_id, pm.last_name, pm.first_name " +
                            "FROM provider_mstr pm, provider_practice_mstr ppm " +
                            "WHERE ppm.provideR_id = pm.provider_id and ppm.practice_id = p1 " +
                            "ORDER BY last_name, first_name ", connection, new SmartParam("p1",strPractice));
                        ds = sdatatable.DataTable.DataSet;

                    }
                }
            }
            return true;
        }
    }
}
