/*
 * Reads payer rows from the payer_mstr table and turns them into PayerMasterData objects for the
 * IPayerMasterDataAccess contract. Get and GetAll both go through Read. Read builds a SELECT from
 * the fixed ColumnNames list plus an optional WHERE fragment, then hands the SQL to ExecuteRead,
 * which walks a SmartDataReader and maps each row with FromReader.
 * GetIncludeTaxChargesIndByPayerId skips that path and reads one column through a SmartDataTable.
 * Each query uses either the DatabaseClient given to the constructor or, when none was given, a
 * short-lived client for the process instance that is disposed when the query ends.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using GalraNo.Core;
using GalraNo.Contract.FinancialTransaction;
using GalraNo.Data;

namespace GalraNo.DataAccess.FinancialTransaction
{
    /// <summary>
    /// Implements IPayerMasterDataAccess with queries that only read; no method here writes to the
    /// table. The only state is the optional client, so an instance caches no rows and each call
    /// queries the database again.
    /// </summary>
    public class PayerMasterDataAccess : IPayerMasterDataAccess
    {
        #region Constructor
        /// <summary>
        /// Shared by every query when set. It stays null after the parameterless constructor, and
        /// then each method opens and disposes its own client instead. The class never disposes
        /// this field, so whoever passed it in keeps ownership and must keep it usable for as long
        /// as this object is used.
        /// </summary>
        private DatabaseClient _dbClient;
        /// <summary>
        /// Leaves _dbClient null, so each call connects on its own through
        /// InstanceMgr.ProcessInstance.
        /// </summary>
        public PayerMasterDataAccess()
        { }
        /// <summary>
        /// Lets several calls share one client supplied by the caller, so they run on a connection
        /// the caller manages. Passing null here behaves the same as the parameterless constructor,
        /// because every method tests the field for null before using it.
        /// </summary>
        public PayerMasterDataAccess(DatabaseClient dbClient)
        {
            _dbClient = dbClient;
        }
        #endregion

        #region IPayerMasterDataAccess

        /// <summary>
        /// Looks up one payer by its key. Read returns a list and FirstOrDefault takes its first
        /// element. When no row matches, the result is the default value of PayerMasterData rather
        /// than an exception. If several rows shared the id, only the first one the reader returned
        /// would come back.
        /// </summary>
        public PayerMasterData Get(Guid payerId)
        {
            // The id travels as a bound parameter, not as text in the SQL; the fragment only names
            // @PayerID. Traced: Read turns this into SELECT <columns> from payer_mstr  WHERE
            // payer_id = @PayerID and passes payerId bound to that name.
            return Read(@"payer_id = @PayerID",
                                    new SmartParam("@PayerID", payerId)).FirstOrDefault();
        }

        /// <summary>
        /// Returns every row of payer_mstr. No filter is applied, so rows whose delete_ind is set
        /// come back too, and callers must check DeleteIndicator themselves if that matters to
        /// them.
        /// </summary>
        public IEnumerable<PayerMasterData> GetAll()
        {
            // An empty where string makes Read skip the WHERE clause. No parameters are passed, so
            // the params array Read receives is empty.
            return Read(string.Empty);
        }

        /// <summary>
        /// Reads only the include_tax_charges_claims_ind column for one payer and converts it to
        /// bool, without the full column list and FromReader mapping that Get would need. It
        /// chooses a client the same way Read does: the shared client when present, otherwise a new
        /// one scoped to this call.
        /// </summary>
        public bool GetIncludeTaxChargesIndByPayerId(Guid PayerId)
        {
            // The parameter name here must match the one added to parms below. ExecSmartDataTable
            // reads the result by the column name selected here.
            const string SQL = @"SELECT include_tax_charges_claims_ind FROM payer_mstr WHERE payer_id= @PayerID";
            var parms = new List<SmartParam>();
            parms.Add(new SmartParam("@PayerID", PayerId));
            if (_dbClient == null)
            {
                // The temporary client is disposed as soon as the value is returned from inside
                // the using block. The result is a plain bool, so nothing that needs the
                // connection outlives it.
                using (var client = new DatabaseClient(InstanceMgr.ProcessInstance))
                {
                    return ExecSmartDataTable(SQL, parms, client);
                }
            }
            else
            {
                // The injected client is used as it is and left open for its owner.
                return ExecSmartDataTable(SQL, parms, _dbClient);
            }

        }
        #endregion

        #region Utility

        /// <summary>
        /// Don't use "*" in the query, because the order of fields on the Table may not be the same
        /// as the physical file and that will break the application.
        /// </summary>
        private string ColumnNames
        {
            // Built fresh on each access. Read concatenates it straight after SELECT, so the
            // string must start with a column name and must not end with a comma.
            get
            {
                // Each piece starts with a space and every piece but the last ends with a comma,
                // so the concatenation is a valid comma-separated list whose last name runs
                // directly into the " from" text in Read. FromReader fetches every value by column
                // name, so each column it reads has to appear here; adding a field means editing
                // both places with the same spelling.
                return " payer_id, "+
                        " payer_name, "+
                        " plan_name, "+
                        " address_line_1, "+
                        " address_line_2, "+
                        " city, "+
                        " state, "+
                        " zip, "+
                        " country_id, "+
                        " county_id, "+
                        " claim_type, "+
                        " group_nbr, "+
                        " group_name, "+
                        " payer_nbr, "+
                        " notify_ind, "+
                        " precert_ind, "+
                        " verify_ind, "+
                        " contact_last_name, "+
                        " contact_first_name, "+
                        " contact_middle_name, "+
                        " contact_phone, "+
                        " contact_ext, "+
                        " contact_fax, "+
                        " financial_class, "+
                        " ins_type, "+
                        " plan_nbr, "+
                        " sig_source, "+
                        " medigap_id_nbr, "+
                        " bc_plan_code, "+
                        " copay_ind, "+
                        " crossover_ind, "+
                        " ins_location, "+
                        " medipass_ind, "+
                        " kenpak_ind, "+
                        " payer_id_nbr, "+
                        " kenpak_maid, "+
                        " refer_auth_req, "+
                        " refer_form_format, "+
                        " lab_fac_used, "+
                        " rad_fac_used, "+
                        " diag_code_used, "+
                        " dflt_accept_assgn, "+
                        " default_deductible, "+
                        " plan_type, "+
                        " no_edit_ind, "+
                        " external_id, "+
                        " email_address, "+
                        " disp_override_pol_nbr_ind, "+
                        " copay_percent_ind, "+
                        " claim_sub_type, "+
                        " activate_tos_edit_ind, "+
                        " max_claim_charges, "+
                        " gabetterhealth_ind, "+
                        " require_policy_nbr_ind, "+
                        " policy_nbr_format_id, "+
                        " require_group_nbr_ind, "+
                        " group_nbr_format_id, "+
                        " policy_nbr_edit_off_ind, "+
                        " grp_nbr_edit_off_ind, "+
                        " patientfirst_claim_type_ind, "+
                        " nyhcra_exempt_ind, "+
                        " nonoverride_payer_name_ind, "+
                        " health_partners_ind, "+
                        " bluechoiceoption_ind,"+
                        " disable_super_bill_ind,"+
                        " medica_ind,"+
                        " provider_sec_ref_qual,"+
                        " dental_ind,"+
                        " national_plan_id,"+
                        " alt_payer_name,"+
                        " alt_address_line_1,"+
                        " alt_address_line_2,"+
                        " alt_city,"+
                        " alt_state,"+
                        " alt_zip,"+
                        " alt_country_id,"+
                        " alt_county_id,"+
                        " alt_payer_nbr,"+
                        " alt_req_both_payments_ind,"+
                        " alt_payer_ind,"+
                        " alt_payer_id_nbr,"+
                        " payer_subgrouping1_id,"+
                        " payer_subgrouping2_id,"+
                        " payer_web_site,"+
                        " payer_alias_name,"+
                        " display_ppp_loc_cd_ind,"+
                        " pat_ctrl_nbr_digits,"+
                        " medicare_a_ind,"+
                        " messa_option_ind,"+
                        " formulary_provider,"+
                        " legacy_copay_tos_1,"+
                        " legacy_copay_1,"+
                        " legacy_copay_tos_2,"+
                        " legacy_copay_2,"+
                        " med_payer_group_id,"+
                        " alert_msg,"+
                        " delete_ind,"+
                        " note,"+
                        " created_by,"+
                        " modified_by,"+
                        " create_timestamp,"+
                        " modify_timestamp,"+
                        " row_timestamp,"+
                        " anes_round_cd,"+
                        " supp_zero_claims_ind,"+
                        " claims_never_bundle_ind,"+
                        " disable_diag_break_ind,"+
                        " default_resub_code,"+
                        " anes_minutes_per_unit,"+
                        " ndc_coding_elec_ind,"+
                        " pur_svc_elec_ind,"+
                        " enable_npi_code,"+
                        " require_case_mgmt_ind,"+
                        " pat_pol_nbr_req_ind,"+
                        " pcp_2310a_elec_ind,"+
                        " tpl_code,"+
                        " country_code_ind,"+
                        " ext_edit_payer_id_nbr,"+
                        " kidmed_ind,"+
                        " group_taxonomy_ind,"+
                        " amt_2300_code,"+
                        " cas_2300_code,"+
                        " cn1_2300_ind,"+
                        " cob_popup_ind,"+
                        " pat_resp_amt_ind,"+
                        " alt_edit_payer_id_nbr,"+
                        " suppress_rendering_code,"+
                        " def_release_of_info,"+
                        " tax_rate_line_item_ind,"+
                        " enable_ndc_elec_ind,"+
                        " populate_2410CTP_ind,"+
                        " sliding_fee_ins_ind,"+
                        " payer_rta_id_nbr,"+
                        " suppress_serv_fac_code,"+
                        " suppress_ref_prov_ind,"+
                        " suppress_2320_amt_b6_ind_old,"+
                        " suppress_2320_amt_aae_ind_old,"+
                        " suppress_2430_loop_ind,"+
                        " claim_cas_ind,"+
                        " claim_adj_date_ind,"+
                        " cpt_on_revcode_rollup_ind,"+
                        " enable_2300_CN1_group_ind,"+
                        " enable_clia_elec_ind,"+
                        " msp_payer_id_nbr,"+
                        " msp_payer_id_ind,"+
                        " ndc_claim_break_ind,"+
                        " default_rx_nbr_ind,"+
                        " elig_ref_support_ind,"+
                        " hsno_ind,"+
                        " enable_2300_REF_MRN_ind,"+
                        " diag_code_num_code,"+
                        " elec_sub_ssn_ind,"+
                        " elec_pat_as_sub_ind,"+
                        " copy_prim_resub_ind,"+
                        " elec_dental_diags_ind,"+
                        " populate_icn_nbr_ind,"+
                        " pricing_region_lib_id,"+
                        " pop2330_pri_tpl_ind,"+
                        " tax_exempt_ind,"+
                        " pop2430_pri_tpl_ind,"+
                        " include_tax_charges_claims_ind";
            }
        }

        /// <summary>
        /// Maps the current row of an open reader to a new PayerMasterData. It does not advance the
        /// reader, so ExecuteRead calls Read on the reader before each call. Values are looked up
        /// by column name, so a column's position in ColumnNames does not matter here, only that it
        /// was selected. Each column goes through a typed extension chosen to match its property:
        /// GetString for text, GetIndicator for indicator flags, GetSysGuidSafe for ids, and
        /// GetInt32Safe, GetDecimalSafe and GetDateTimeSafe for numbers and times.
        /// </summary>
        private PayerMasterData FromReader(SmartDataReader reader)
        {
            // Property names differ from the column spellings in places, for example group_nbr
            // becomes GroupNumber and dflt_accept_assgn becomes DefaultAcceptAssgn. When adding or
            // renaming a field, match on the column string, not on the property name.
            return new PayerMasterData
            {
                PayerId = reader["payer_id"].GetSysGuidSafe(),
                PayerName = reader["payer_name"].GetString(),
                PlanName = reader["plan_name"].GetString(),
                AddressLine1 = reader["address_line_1"].GetString(),
                AddressLine2 = reader["address_line_2"].GetString(),
                City = reader["city"].GetString(),
                State = reader["state"].GetString(),
                Zip = reader["zip"].GetString(),
                CountryId = reader["country_id"].GetSysGuidSafe(),
                CountyId = reader["county_id"].GetSysGuidSafe(),
                ClaimType = reader["claim_type"].GetString(),
                GroupNumber = reader["group_nbr"].GetString(),
                GroupName = reader["group_name"].GetString(),
                PayerNumber = reader["payer_nbr"].GetString(),
                NotifyIndicator = reader["notify_ind"].GetIndicator(),
                PrecertIndicator = reader["precert_ind"].GetIndicator(),
                VerifyIndicator = reader["verify_ind"].GetIndicator(),
                ContactLastName = reader["contact_last_name"].GetString(),
                ContactFirstName = reader["contact_first_name"].GetString(),
                ContactMiddleName = reader["contact_middle_name"].GetString(),
                ContactPhone = reader["contact_phone"].GetString(),
                ContactExt = reader["contact_ext"].GetString(),
                ContactFax = reader["contact_fax"].GetString(),
                FinancialClass = reader["financial_class"].GetSysGuidSafe(),
                InsType = reader["ins_type"].GetString(),
                PlanNumber = reader["plan_nbr"].GetString(),
                SigSource = reader["sig_source"].GetString(),
                MedigapIdNumber = reader["medigap_id_nbr"].GetString(),
                BcPlanCode = reader["bc_plan_code"].GetString(),
                CopayIndicator = reader["copay_ind"].GetIndicator(),
                CrossoverIndicator = reader["crossover_ind"].GetIndicator(),
                InsLocation = reader["ins_location"].GetString(),
                MedipassIndicator = reader["medipass_ind"].GetIndicator(),
                KenpakIndicator = reader["kenpak_ind"].GetIndicator(),
                PayerIdNumber = reader["payer_id_nbr"].GetString(),
                KenpakMaid = reader["kenpak_maid"].GetString(),
                ReferAuthReq = reader["refer_auth_req"].GetString(),
                ReferFormFormat = reader["refer_form_format"].GetString(),
                LabFacUsed = reader["lab_fac_used"].GetString(),
                RadFacUsed = reader["rad_fac_used"].GetString(),
                DiagnosticCodeUsed = reader["diag_code_used"].GetString(),
                DefaultAcceptAssgn = reader["dflt_accept_assgn"].GetString(),
                DefaultDeductible = reader["default_deductible"].GetDecimalSafe(),
                PlanType = reader["plan_type"].GetString(),
                NoEditIndicator = reader["no_edit_ind"].GetIndicator(),
                ExternalId = reader["external_id"].GetString(),
                EmailAddress = reader["email_address"].GetString(),
                DispOverridePolNumberIndicator = reader["disp_override_pol_nbr_ind"].GetIndicator(),
                CopayPercentIndicator = reader["copay_percent_ind"].GetIndicator(),
                ClaimSubType = reader["claim_sub_type"].GetString(),
                ActivateTosEditIndicator = reader["activate_tos_edit_ind"].GetIndicator(),
                MaxClaimCharges = reader["max_claim_charges"].GetInt32Safe(),
                GabetterhealthIndicator = reader["gabetterhealth_ind"].GetIndicator(),
                RequirePolicyNumberIndicator = reader["require_policy_nbr_ind"].GetIndicator(),
                PolicyNumberFormatId = reader["policy_nbr_format_id"].GetSysGuidSafe(),
                RequireGroupNumberIndicator = reader["require_group_nbr_ind"].GetIndicator(),
                GroupNumberFormatId = reader["group_nbr_format_id"].GetSysGuidSafe(),
                PolicyNumberEditOffIndicator = reader["policy_nbr_edit_off_ind"].GetIndicator(),
                GrpNumberEditOffIndicator = reader["grp_nbr_edit_off_ind"].GetIndicator(),
                PatientfirstClaimTypeIndicator = reader["patientfirst_claim_type_ind"].GetIndicator(),
                NyhcraExemptIndicator = reader["nyhcra_exempt_ind"].GetIndicator(),
                NonoverridePayerNameIndicator = reader["nonoverride_payer_name_ind"].GetIndicator(),
                HealthPartnersIndicator = reader["health_partners_ind"].GetIndicator(),
                BluechoiceoptionIndicator = reader["bluechoiceoption_ind"].GetIndicator(),
                DisableSuperBillIndicator = reader["disable_super_bill_ind"].GetIndicator(),
                MedicaIndicator = reader["medica_ind"].GetIndicator(),
                ProviderSecReferralQualifier = reader["provider_sec_ref_qual"].GetString(),
                DentalIndicator = reader["dental_ind"].GetIndicator(),
                NationalPlanId = reader["national_plan_id"].GetString(),
                AltPayerName = reader["alt_payer_name"].GetString(),
                AltAddressLine1 = reader["alt_address_line_1"].GetString(),
                AltAddressLine2 = reader["alt_address_line_2"].GetString(),
                AltCity = reader["alt_city"].GetString(),
                AltState = reader["alt_state"].GetString(),
                AltZip = reader["alt_zip"].GetString(),
                AltCountryId = reader["alt_country_id"].GetSysGuidSafe(),
                AltCountyId = reader["alt_county_id"].GetSysGuidSafe(),
                AltPayerNumber = reader["alt_payer_nbr"].GetString(),
                AltReqBothPaymentsIndicator = reader["alt_req_both_payments_ind"].GetIndicator(),
                AltPayerIndicator = reader["alt_payer_ind"].GetIndicator(),
                AltPayerIdNumber = reader["alt_payer_id_nbr"].GetString(),
                PayerSubgrouping1Id = reader["payer_subgrouping1_id"].GetSysGuidSafe(),
                PayerSubgrouping2Id = reader["payer_subgrouping2_id"].GetSysGuidSafe(),
                PayerWebSite = reader["payer_web_site"].GetString(),
                PayerAliasName = reader["payer_alias_name"].GetString(),
                DisplayPppLocCdIndicator = reader["display_ppp_loc_cd_ind"].GetIndicator(),
                PatientCtrlNumberDigits = reader["pat_ctrl_nbr_digits"].GetInt32Safe(),
                MedicareAIndicator = reader["medicare_a_ind"].GetIndicator(),
                MessaOptionIndicator = reader["messa_option_ind"].GetIndicator(),
                FormularyProvider = reader["formulary_provider"].GetString(),
                LegacyCopayTos1 = reader["legacy_copay_tos_1"].GetString(),
                LegacyCopay1 = reader["legacy_copay_1"].GetString(),
                LegacyCopayTos2 = reader["legacy_copay_tos_2"].GetString(),
                LegacyCopay2 = reader["legacy_copay_2"].GetString(),
                MedPayerGroupId = reader["med_payer_group_id"].GetSysGuidSafe(),
                AlertMessage = reader["alert_msg"].GetString(),
                DeleteIndicator = reader["delete_ind"].GetIndicator(),
                Note = reader["note"].GetString(),
                CreatedBy = reader["created_by"].GetInt32Safe(),
                ModifiedBy = reader["modified_by"].GetInt32Safe(),
                CreateTimestamp = reader["create_timestamp"].GetDateTimeSafe(),
                ModifyTimestamp = reader["modify_timestamp"].GetDateTimeSafe(),
                AnesRoundCd = reader["anes_round_cd"].GetString(),
                SuppZeroClaimsIndicator = reader["supp_zero_claims_ind"].GetIndicator(),
                ClaimsNeverBundleIndicator = reader["claims_never_bundle_ind"].GetIndicator(),
                DisableDiagnosticBreakIndicator = reader["disable_diag_break_ind"].GetIndicator(),
                DefaultResubCode = reader["default_resub_code"].GetString(),
                AnesMinutesPerUnit = reader["anes_minutes_per_unit"].GetString(),
                NdcCodingElecIndicator = reader["ndc_coding_elec_ind"].GetIndicator(),
                PurSvcElecIndicator = reader["pur_svc_elec_ind"].GetIndicator(),
                EnableNpiCode = reader["enable_npi_code"].GetString(),
                RequireCaseMgmtIndicator = reader["require_case_mgmt_ind"].GetIndicator(),
                PatientPolNumberReqIndicator = reader["pat_pol_nbr_req_ind"].GetIndicator(),
                Pcp2310AElecIndicator = reader["pcp_2310a_elec_ind"].GetIndicator(),
                TplCode = reader["tpl_code"].GetString(),
                CountryCodeIndicator = reader["country_code_ind"].GetIndicator(),
                ExtEditPayerIdNumber = reader["ext_edit_payer_id_nbr"].GetString(),
                KidmedIndicator = reader["kidmed_ind"].GetIndicator(),
                GroupTaxonomyIndicator = reader["group_taxonomy_ind"].GetIndicator(),
                Amt2300Code = reader["amt_2300_code"].GetString(),
                Cas2300Code = reader["cas_2300_code"].GetString(),
                Cn12300Indicator = reader["cn1_2300_ind"].GetIndicator(),
                CobPopupIndicator = reader["cob_popup_ind"].GetIndicator(),
                PatientResponseAmtIndicator = reader["pat_resp_amt_ind"].GetIndicator(),
                AltEditPayerIdNumber = reader["alt_edit_payer_id_nbr"].GetString(),
                SuppressRenderingCode = reader["suppress_rendering_code"].GetString(),
                DefReleaseOfInfo = reader["def_release_of_info"].GetString(),
                TaxRateLineItemIndicator = reader["tax_rate_line_item_ind"].GetIndicator(),
                EnableNdcElecIndicator = reader["enable_ndc_elec_ind"].GetIndicator(),
                Populate2410CtpIndicator = reader["populate_2410CTP_ind"].GetIndicator(),
                SlidingFeeInsIndicator = reader["sliding_fee_ins_ind"].GetIndicator(),
                PayerRtaIdNumber = reader["payer_rta_id_nbr"].GetString(),
                SuppressServFacCode = reader["suppress_serv_fac_code"].GetString(),
                SuppressReferralProvIndicator = reader["suppress_ref_prov_ind"].GetIndicator(),
                Suppress2430LoopIndicator = reader["suppress_2430_loop_ind"].GetIndicator(),
                ClaimCasIndicator = reader["claim_cas_ind"].GetIndicator(),
                ClaimAdjustDateIndicator = reader["claim_adj_date_ind"].GetIndicator(),
                CptOnRevcodeRollupIndicator = reader["cpt_on_revcode_rollup_ind"].GetIndicator(),
                Enable2300Cn1GroupIndicator = reader["enable_2300_CN1_group_ind"].GetIndicator(),
                EnableCliaElecIndicator = reader["enable_clia_elec_ind"].GetIndicator(),
                MspPayerIdNumber = reader["msp_payer_id_nbr"].GetString(),
                MspPayerIdIndicator = reader["msp_payer_id_ind"].GetIndicator(),
                NdcClaimBreakIndicator = reader["ndc_claim_break_ind"].GetIndicator(),
                DefaultRxNumberIndicator = reader["default_rx_nbr_ind"].GetIndicator(),
                EligableReferralSupportIndicator = reader["elig_ref_support_ind"].GetIndicator(),
                HsnoIndicator = reader["hsno_ind"].GetIndicator(),
                Enable2300RefMrnIndicator = reader["enable_2300_REF_MRN_ind"].GetIndicator(),
                DiagnosticCodeNumCode = reader["diag_code_num_code"].GetString(),
                ElecSubSsnIndicator = reader["elec_sub_ssn_ind"].GetIndicator(),
                ElecPatientAsSubIndicator = reader["elec_pat_as_sub_ind"].GetIndicator(),
                CopyPrimResubIndicator = reader["copy_prim_resub_ind"].GetIndicator(),
                ElecDentalDiagsIndicator = reader["elec_dental_diags_ind"].GetIndicator(),
                PopulateIcnNumberIndicator = reader["populate_icn_nbr_ind"].GetIndicator(),
                PricingRegionLibraryId = reader["pricing_region_lib_id"].GetSysGuidSafe(),
                Pop2330PriTplIndicator = reader["pop2330_pri_tpl_ind"].GetIndicator(),
                Pop2430PriTplIndicator = reader["pop2430_pri_tpl_ind"].GetIndicator(),
                TaxExemptIndicator = reader["tax_exempt_ind"].GetIndicator(),
                IncludeTaxChargesClaimsIndicator = reader["include_tax_charges_claims_ind"].GetIndicator()
            };
        }

        /// <summary>
        /// Shared query path for Get and GetAll. The where argument is raw SQL appended after
        /// WHERE, so values belong in parms and are referenced by name rather than written into the
        /// fragment. The result is a fully built list, not a deferred sequence, so the database
        /// work is finished before the caller enumerates it.
        /// </summary>
        private IEnumerable<PayerMasterData> Read(string where, params SmartParam[] parms)
        {
            // Created here and filled by ExecuteRead, which appends to this list and hands the
            // same list back.
            var ret = new List<PayerMasterData>();
            // The space after the table name lets a WHERE clause be appended without words running
            // together.
            string SQL = @"SELECT " + ColumnNames + " from payer_mstr ";
            // Null and empty both mean no filter, so the string.Empty passed by GetAll yields a
            // query over the whole table.
            if (!string.IsNullOrEmpty(where))
            {
                SQL += " WHERE " + where;
            }

            // Chooses the connection: the injected client if the constructor received one,
            // otherwise a client opened for InstanceMgr.ProcessInstance.
            if (_dbClient == null)
            {
                // The using block disposes this client only after ExecuteRead has consumed every
                // row. This is why the rows are copied into a list rather than yielded lazily.
                using (var client = new DatabaseClient(InstanceMgr.ProcessInstance))
                {
                    ret = ExecuteRead(parms, ret, SQL, client);
                }
            }
            else
            {
                // Not disposed here; whoever supplied the client owns its lifetime.
                ret = ExecuteRead(parms, ret, SQL, _dbClient);
            }
            // Never null: at least the empty list created above is returned.
            return ret;
        }

        /// <summary>
        /// Runs the SQL with the given parameters, appends one PayerMasterData per row to ret and
        /// returns that same list. With no matching rows the loop body never runs and ret comes
        /// back unchanged, so Read passes on an empty list.
        /// </summary>
        private List<PayerMasterData> ExecuteRead(SmartParam[] parms, List<PayerMasterData> ret, string sql, DatabaseClient client)
        {
            // The using block disposes the reader when the loop ends or when FromReader throws. On
            // an exception, rows already added stay in ret, but the exception propagates and the
            // caller never receives that list.
            using (var reader = new SmartDataReader(sql, client, parms))
            {
                // Moves to the next row and returns false after the last one. FromReader is only
                // called after this returns true, so it always sees a current row.
                while (reader.Read())
                {
                    var payerMaster = FromReader(reader);
                    // Rows keep the order the reader returns them in; the SQL has no ORDER BY, so
                    // that order is not fixed by this code.
                    ret.Add(payerMaster);
                }
            }
            return ret;
        }
        /// <summary>
        /// Loads the result into a SmartDataTable and returns include_tax_charges_claims_ind from
        /// its first row as a bool. Despite its general name, it only works for that column. Only
        /// row 0 is read, so any further rows are ignored. GetBooleanSafe decides how the stored
        /// value becomes true or false.
        /// </summary>
        private bool ExecSmartDataTable(string SQL, List<SmartParam> parms, DatabaseClient client)
        {
            // parms.ToArray copies the list into the array form that the SmartDataTable
            // constructor takes here.
            using (var rec = new SmartDataTable(SQL, client, parms.ToArray()))
            {
                // This column name must be one selected by the SQL passed in; here both come from
                // GetIncludeTaxChargesIndByPayerId.
                return rec[0]["include_tax_charges_claims_ind"].GetBooleanSafe();
            }
        }
        #endregion
    }
}
