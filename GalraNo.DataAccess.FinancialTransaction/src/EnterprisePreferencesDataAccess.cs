/*
 * Loads enterprise preference rows from the enterprise_prefs table and turns each one into an
 * EnterprisePreferencesData object. GetAll and Get both go through Read, which builds one SELECT
 * from the ColumnNames list plus an optional WHERE fragment, chooses which database client to use,
 * and hands off to ExecuteRead. ExecuteRead walks the rows with a SmartDataReader and converts
 * each row with FromReader, which looks every column up by name and converts it with a typed
 * accessor. The only shared state is the optional injected DatabaseClient; when it is absent,
 * every Read call opens and disposes a client of its own.
 */
using System.Collections.Generic;
using System.Data;
using System.Linq;
using GalraNo.Contract.FinancialTransaction;
using GalraNo.Core;
using GalraNo.Data;

namespace GalraNo.DataAccess.FinancialTransaction
{
    /// <summary>
    /// Read-only data access for enterprise preferences: nothing here writes to the table. An
    /// instance keeps no state between calls apart from the client it may have been given, so one
    /// instance can serve repeated GetAll and Get calls.
    /// </summary>
    public class EnterprisePreferencesDataAccess : IEnterprisePreferencesDataAccess
    {
        /// <summary>
        /// Optional client supplied by the caller. When it is null, Read creates a temporary
        /// DatabaseClient for each query instead. A client passed in here is never disposed by this
        /// class, so the caller that created it stays responsible for its lifetime.
        /// </summary>
        private DatabaseClient _dbClient;
        /// <summary>
        /// Leaves _dbClient null. As a result, every query opens its own DatabaseClient for
        /// InstanceMgr.ProcessInstance and disposes it before returning.
        /// </summary>
        public EnterprisePreferencesDataAccess() { }
        /// <summary>
        /// Lets the caller share one client across several queries. Passing null here gives the
        /// same behaviour as the parameterless constructor, because Read checks the field for null
        /// on every call.
        /// </summary>
        public EnterprisePreferencesDataAccess(DatabaseClient dbClient)
        {
            _dbClient = dbClient;
        }

        /// <summary>
        /// Returns every row in the table, in whatever order the database yields them, because the
        /// query has no ORDER BY. When the table is empty, the result is an empty list, not null.
        /// </summary>
        public IEnumerable<EnterprisePreferencesData> GetAll()
        {
            // An empty where string fails the IsNullOrEmpty test in Read, so no WHERE clause is
            // appended. The params array arrives in Read as an empty array.
            return Read(string.Empty);
        }

        /// <summary>
        /// Looks up the preferences of one enterprise by its id. When no row matches,
        /// FirstOrDefault returns the default value of EnterprisePreferencesData. When several rows
        /// share the id, only the first one the reader produced is returned, and with no ORDER BY
        /// that choice is not fixed.
        /// </summary>
        public EnterprisePreferencesData Get(string enterpriseId)
        {
            // The id travels as the @EnterpriseId parameter rather than being pasted into the SQL
            // text. The fragment starts with a space, so Read produces "... WHERE
            // enterprise_id=@EnterpriseId". The parameter name in the fragment and the SmartParam
            // name must match exactly, or the query will not bind.
            return Read(" enterprise_id=@EnterpriseId",
                new SmartParam("@EnterpriseId", enterpriseId)).FirstOrDefault();
        }

        /// <summary>
        /// Comma-separated select list that Read splices directly after SELECT. FromReader looks
        /// columns up by name rather than by position, so the order here does not have to follow
        /// FromReader. However, every name FromReader reads must appear in this list for its lookup
        /// to find the column.
        /// </summary>
        private string ColumnNames
        {
            get
            {
                // Every fragment begins with a space and every fragment except the last ends with
                // a comma. When a column is appended, the previous last fragment needs a trailing
                // comma added, otherwise two column names run together and the SELECT fails to
                // parse.
                return @" enterprise_id," +
                       @" archive_claim_files_ind," +
                       @" archive_era_files_ind," +
                       @" archive_statements_ind," +
                       @" clinic_rate_site_ind," +
                       @" external_id_description," +
                       @" emr_manual_charge_process_ind," +
                       @" ext_manual_charge_process_ind," +
                       @" external_id_ind," +
                       @" max_chart_notes_bytes," +
                       @" nyhcra_ind," +
                       @" practice_facility_ind," +
                       @" practice_payers_ind," +
                       @" practice_providers_ind," +
                       @" provider_subgrouping1," +
                       @" provider_subgrouping2," +
                       @" stored_proc_path," +
                       @" require_ud_demo1_ind," +
                       @" require_ud_demo2_ind," +
                       @" require_ud_demo3_ind," +
                       @" require_ud_demo4_ind," +
                       @" require_ud_demo1_chart_ind," +
                       @" require_ud_demo2_chart_ind," +
                       @" require_ud_demo3_chart_ind," +
                       @" require_ud_demo4_chart_ind," +
                       @" ud_demo1," +
                       @" ud_demo2," +
                       @" ud_demo3," +
                       @" ud_demo4," +
                       @" rvu1," +
                       @" rvu2," +
                       @" rvu3," +
                       @" rvu4," +
                       @" ud_demo1_ind," +
                       @" ud_demo2_ind," +
                       @" ud_demo3_ind," +
                       @" ud_demo4_ind," +
                       @" stored_proc_display," +
                       @" tax_id_nbr," +
                       @" save_all_checks_ind," +
                       @" save_chart_note_ind," +
                       @" third_millenium_file_ind," +
                       @" location_subgrouping1," +
                       @" location_subgrouping2," +
                       @" self_pay_description," +
                       @" archive_ack_files_ind," +
                       @" med_rec_nbr_sp," +
                       @" alt_med_req_nbr_on_ind," +
                       @" lock_interval," +
                       @" payer_subgrouping1," +
                       @" payer_subgrouping2," +
                       @" tasks_bill_proc_ind," +
                       @" tasks_claim_edits_ind," +
                       @" create_timestamp," +
                       @" created_by," +
                       @" modified_by," +
                       @" modify_timestamp," +
                       @" row_timestamp," +
                       @" ics_enable_cat_ind," +
                       @" ics_max_search_results," +
                       @" ics_impersonate_user," +
                       @" ics_impersonate_domain," +
                       @" ics_impersonate_password," +
                       @" ics_impersonate_ind," +
                       @" ics_storage_path," +
                       @" require_ud_demo5_ind," +
                       @" require_ud_demo6_ind," +
                       @" require_ud_demo7_ind," +
                       @" require_ud_demo8_ind," +
                       @" require_ud_demo9_ind," +
                       @" require_ud_demo10_ind," +
                       @" require_ud_demo5_chart_ind," +
                       @" require_ud_demo6_chart_ind," +
                       @" require_ud_demo7_chart_ind," +
                       @" require_ud_demo8_chart_ind," +
                       @" require_ud_demo9_chart_ind," +
                       @" require_ud_demo10_chart_ind," +
                       @" ud_demo5," +
                       @" ud_demo6," +
                       @" ud_demo7," +
                       @" ud_demo8," +
                       @" ud_demo9," +
                       @" ud_demo10," +
                       @" entity_ind," +
                       @" write_EPM_info_to_XML_ind," +
                       @" archive_277_files_ind," +
                       @" ics_remote_scanning_ind," +
                       @" ud_demographic1," +
                       @" require_ud_demographic1_ind," +
                       @" ud_demographic2," +
                       @" require_ud_demographic2_ind," +
                       @" ud_demographic3," +
                       @" require_ud_demographic3_ind," +
                       @" ud_demographic4," +
                       @" require_ud_demographic4_ind," +
                       @" enterprise_patient_alert_ind," +
                       @" compress_image_ind," +
                       @" uds_field_ind," +
                       @" intrf_reorder_charges_ind," +
                       @" req_homeless_uds_ind," +
                       @" req_mig_wrkr_uds_ind," +
                       @" req_lang_bar_uds_ind," +
                       @" req_prim_cov_uds_ind," +
                       @" rvu_adj_tot_desc," +
                       @" rvu_adj_tot_ind," +
                       @" location_mstr_caption," +
                       @" ics_chart_alert_ind," +
                       @" ics_max_scanning_services," +
                       @" enterprise_chart_ind," +
                       @" enterprise_chart_default_ind," +
                       @" rvu5," +
                       @" rvu6," +
                       @" rvu7," +
                       @" rvu8," +
                       @" max_ocr_documents," +
                       @" lookup_ud_demo_nbr," +
                       @" ics_max_dpi," +
                       @" contract_subgrouping1," +
                       @" contract_subgrouping2," +
                       @" req_pub_hsng_pri_care_uds_ind," +
                       @" req_school_hlth_ctr_uds_ind," +
                       @" multi_co_pay_ind," +
                       @" enterprise_pat_bal_alert_ind," +
                       @" practice_quick_file_ind," +
                       @" ext_edit_payer_id_nbr," +
                       @" external_id," +
                       @" EMPI_url," +
                       @" req_race_ind," +
                       @" req_ethnicity_ind," +
                       @" req_consent_to_treat_uds_ind," +
                       @" req_tribal_affiliation_uds_ind," +
                       @" req_blood_quantum_uds_ind," +
                       @" req_veteran_status_uds_ind," +
                       @" ics_printwatermark_ind," +
                       @" ics_watermark_text," +
                       @" ics_watermark_orientation," +
                       @" ics_watermark_fontsize," +
                       @" reason_code_subgrouping1," +
                       @" reason_code_subgrouping2," +
                       @" batch_groupings_ind," +
                       @" req_comm_code_ind," +
                       @" sim_rvu1," +
                       @" sim_rvu2," +
                       @" sim_rvu3," +
                       @" sim_rvu4," +
                       @" sim_rvu5," +
                       @" sim_rvu6," +
                       @" sim_rvu7," +
                       @" sim_rvu8," +
                       @" enterprise_allergy_ind," +
                       @" enterprise_case_ind," +
                       @" req_head_household_ind," +
                       @" req_ihs_el_sts_uds_ind," +
                       @" req_trib_class_uds_ind," +
                       @" req_decendancy_uds_ind," +
                       @" req_fam_info_uds_ind," +
                       @" med_sum_ccd_url," +
                       @" ud_demo11," +
                       @" ud_demo12," +
                       @" ud_demo13," +
                       @" ud_demo14," +
                       @" require_ud_demo11_ind," +
                       @" require_ud_demo12_ind," +
                       @" require_ud_demo13_ind," +
                       @" require_ud_demo14_ind," +
                       @" ethnicity_show_general_ind," +
                       @" ethnicity_show_uds_ind," +
                       @" race_show_general_ind," +
                       @" race_show_uds_ind," +
                       @" require_ud_demo11_chart_ind," +
                       @" require_ud_demo12_chart_ind," +
                       @" require_ud_demo13_chart_ind," +
                       @" require_ud_demo14_chart_ind," +
                       @" allow_demoex_edit_ind," +
                       @" adv_sim_mode_ind," +
                       @" pricing_region_selfpay_lib_id," +
                       @" pricing_region_lib_id," +
                       @" req_eff_loc_pricing_reg_ind," +
                       @" def_lib_if_sim_not_found_ind," +
                       @" def_lib_if_sIM_not_found_alert";
            }
        }

        /// <summary>
        /// Builds one preferences object from the reader's current row, so it must only be called
        /// after Read() has returned true. It is protected, which lets a derived class reuse the
        /// same mapping. Each column is fetched by name, cast to NGValue and converted with an
        /// accessor that matches the column's kind: GetString for text, GetBooleanSafe for the _ind
        /// flags, GetInt32Safe for counts and user ids, GetDateTimeSafe for timestamps,
        /// GetDecimalSafe for max_ocr_documents and GetSysGuidSafe for the two pricing library ids.
        /// </summary>
        protected EnterprisePreferencesData FromReader(SmartDataReader reader)
        {
            // enterprise_id alone skips the NGValue cast and is turned into text with ToString on
            // the raw indexer value. When a property is added, the column name string here must
            // match the entry in ColumnNames character for character, including its casing.
            return new EnterprisePreferencesData
            {
                EnterpriseId = reader["enterprise_id"].ToString(),
                ArchiveClaimFilesIndicator = ((NGValue)reader["archive_claim_files_ind"]).GetBooleanSafe(),
                ArchiveEraFilesIndicator = ((NGValue)reader["archive_era_files_ind"]).GetBooleanSafe(),
                ArchiveStatementsIndicator = ((NGValue)reader["archive_statements_ind"]).GetBooleanSafe(),
                ClinicRateSiteIndicator = ((NGValue)reader["clinic_rate_site_ind"]).GetBooleanSafe(),
                ExternalIdDescription = ((NGValue)reader["external_id_description"]).GetString(),
                EmrManualChargeProcessIndicator = ((NGValue)reader["emr_manual_charge_process_ind"]).GetBooleanSafe(),
                ExtManualChargeProcessIndicator = ((NGValue)reader["ext_manual_charge_process_ind"]).GetBooleanSafe(),
                ExternalIdIndicator = ((NGValue)reader["external_id_ind"]).GetBooleanSafe(),
                MaxChartNotesBytes = ((NGValue)reader["max_chart_notes_bytes"]).GetInt32Safe(),
                NyhcraIndicator = ((NGValue)reader["nyhcra_ind"]).GetBooleanSafe(),
                PracticeFacilityIndicator = ((NGValue)reader["practice_facility_ind"]).GetBooleanSafe(),
                PracticePayersIndicator = ((NGValue)reader["practice_payers_ind"]).GetBooleanSafe(),
                PracticeProvidersIndicator = ((NGValue)reader["practice_providers_ind"]).GetBooleanSafe(),
                ProviderSubgrouping1 = ((NGValue)reader["provider_subgrouping1"]).GetString(),
                ProviderSubgrouping2 = ((NGValue)reader["provider_subgrouping2"]).GetString(),
                StoredProcPath = ((NGValue)reader["stored_proc_path"]).GetString(),
                RequireUdDemo1Indicator = ((NGValue)reader["require_ud_demo1_ind"]).GetBooleanSafe(),
                RequireUdDemo2Indicator = ((NGValue)reader["require_ud_demo2_ind"]).GetBooleanSafe(),
                RequireUdDemo3Indicator = ((NGValue)reader["require_ud_demo3_ind"]).GetBooleanSafe(),
                RequireUdDemo4Indicator = ((NGValue)reader["require_ud_demo4_ind"]).GetBooleanSafe(),
                RequireUdDemo1ChartIndicator = ((NGValue)reader["require_ud_demo1_chart_ind"]).GetBooleanSafe(),
                RequireUdDemo2ChartIndicator = ((NGValue)reader["require_ud_demo2_chart_ind"]).GetBooleanSafe(),
                RequireUdDemo3ChartIndicator = ((NGValue)reader["require_ud_demo3_chart_ind"]).GetBooleanSafe(),
                RequireUdDemo4ChartIndicator = ((NGValue)reader["require_ud_demo4_chart_ind"]).GetBooleanSafe(),
                UdDemo1 = ((NGValue)reader["ud_demo1"]).GetString(),
                UdDemo2 = ((NGValue)reader["ud_demo2"]).GetString(),
                UdDemo3 = ((NGValue)reader["ud_demo3"]).GetString(),
                UdDemo4 = ((NGValue)reader["ud_demo4"]).GetString(),
                Rvu1 = ((NGValue)reader["rvu1"]).GetString(),
                Rvu2 = ((NGValue)reader["rvu2"]).GetString(),
                Rvu3 = ((NGValue)reader["rvu3"]).GetString(),
                Rvu4 = ((NGValue)reader["rvu4"]).GetString(),
                UdDemo1Indicator = ((NGValue)reader["ud_demo1_ind"]).GetBooleanSafe(),
                UdDemo2Indicator = ((NGValue)reader["ud_demo2_ind"]).GetBooleanSafe(),
                UdDemo3Indicator = ((NGValue)reader["ud_demo3_ind"]).GetBooleanSafe(),
                UdDemo4Indicator = ((NGValue)reader["ud_demo4_ind"]).GetBooleanSafe(),
                StoredProcDisplay = ((NGValue)reader["stored_proc_display"]).GetString(),
                TaxIdNumber = ((NGValue)reader["tax_id_nbr"]).GetString(),
                SaveAllChecksIndicator = ((NGValue)reader["save_all_checks_ind"]).GetBooleanSafe(),
                SaveChartNoteIndicator = ((NGValue)reader["save_chart_note_ind"]).GetBooleanSafe(),
                ThirdMilleniumFileIndicator = ((NGValue)reader["third_millenium_file_ind"]).GetBooleanSafe(),
                LocationSubgrouping1 = ((NGValue)reader["location_subgrouping1"]).GetString(),
                LocationSubgrouping2 = ((NGValue)reader["location_subgrouping2"]).GetString(),
                SelfPayDescription = ((NGValue)reader["self_pay_description"]).GetString(),
                ArchiveAckFilesIndicator = ((NGValue)reader["archive_ack_files_ind"]).GetBooleanSafe(),
                MedRecNumberSp = ((NGValue)reader["med_rec_nbr_sp"]).GetString(),
                AltMedReqNumberOnIndicator = ((NGValue)reader["alt_med_req_nbr_on_ind"]).GetBooleanSafe(),
                LockInterval = ((NGValue)reader["lock_interval"]).GetInt32Safe(),
                PayerSubgrouping1 = ((NGValue)reader["payer_subgrouping1"]).GetString(),
                PayerSubgrouping2 = ((NGValue)reader["payer_subgrouping2"]).GetString(),
                TasksBillProcIndicator = ((NGValue)reader["tasks_bill_proc_ind"]).GetBooleanSafe(),
                TasksClaimEditsIndicator = ((NGValue)reader["tasks_claim_edits_ind"]).GetBooleanSafe(),
                CreateTimestamp = ((NGValue)reader["create_timestamp"]).GetDateTimeSafe(),
                CreatedBy = ((NGValue)reader["created_by"]).GetInt32Safe(),
                ModifiedBy = ((NGValue)reader["modified_by"]).GetInt32Safe(),
                ModifyTimestamp = ((NGValue)reader["modify_timestamp"]).GetDateTimeSafe(),
                IcsEnableCatIndicator = ((NGValue)reader["ics_enable_cat_ind"]).GetBooleanSafe(),
                IcsMaxSearchResults = ((NGValue)reader["ics_max_search_results"]).GetInt32Safe(),
                IcsImpersonateUser = ((NGValue)reader["ics_impersonate_user"]).GetString(),
                IcsImpersonateDomain = ((NGValue)reader["ics_impersonate_domain"]).GetString(),
                IcsImpersonatePassword = ((NGValue)reader["ics_impersonate_password"]).GetString(),
                IcsImpersonateIndicator = ((NGValue)reader["ics_impersonate_ind"]).GetBooleanSafe(),
                IcsStoragePath = ((NGValue)reader["ics_storage_path"]).GetString(),
                RequireUdDemo5Indicator = ((NGValue)reader["require_ud_demo5_ind"]).GetBooleanSafe(),
                RequireUdDemo6Indicator = ((NGValue)reader["require_ud_demo6_ind"]).GetBooleanSafe(),
                RequireUdDemo7Indicator = ((NGValue)reader["require_ud_demo7_ind"]).GetBooleanSafe(),
                RequireUdDemo8Indicator = ((NGValue)reader["require_ud_demo8_ind"]).GetBooleanSafe(),
                RequireUdDemo9Indicator = ((NGValue)reader["require_ud_demo9_ind"]).GetBooleanSafe(),
                RequireUdDemo10Indicator = ((NGValue)reader["require_ud_demo10_ind"]).GetBooleanSafe(),
                RequireUdDemo5ChartIndicator = ((NGValue)reader["require_ud_demo5_chart_ind"]).GetBooleanSafe(),
                RequireUdDemo6ChartIndicator = ((NGValue)reader["require_ud_demo6_chart_ind"]).GetBooleanSafe(),
                RequireUdDemo7ChartIndicator = ((NGValue)reader["require_ud_demo7_chart_ind"]).GetBooleanSafe(),
                RequireUdDemo8ChartIndicator = ((NGValue)reader["require_ud_demo8_chart_ind"]).GetBooleanSafe(),
                RequireUdDemo9ChartIndicator = ((NGValue)reader["require_ud_demo9_chart_ind"]).GetBooleanSafe(),
                RequireUdDemo10ChartIndicator = ((NGValue)reader["require_ud_demo10_chart_ind"]).GetBooleanSafe(),
                UdDemo5 = ((NGValue)reader["ud_demo5"]).GetString(),
                UdDemo6 = ((NGValue)reader["ud_demo6"]).GetString(),
                UdDemo7 = ((NGValue)reader["ud_demo7"]).GetString(),
                UdDemo8 = ((NGValue)reader["ud_demo8"]).GetString(),
                UdDemo9 = ((NGValue)reader["ud_demo9"]).GetString(),
                UdDemo10 = ((NGValue)reader["ud_demo10"]).GetString(),
                EntityIndicator = ((NGValue)reader["entity_ind"]).GetBooleanSafe(),
                WriteEpmInfoToXmlIndicator = ((NGValue)reader["write_EPM_info_to_XML_ind"]).GetBooleanSafe(),
                Archive277FilesIndicator = ((NGValue)reader["archive_277_files_ind"]).GetBooleanSafe(),
                IcsRemoteScanningIndicator = ((NGValue)reader["ics_remote_scanning_ind"]).GetBooleanSafe(),
                UdDemographic1 = ((NGValue)reader["ud_demographic1"]).GetString(),
                RequireUdDemographic1Indicator = ((NGValue)reader["require_ud_demographic1_ind"]).GetBooleanSafe(),
                UdDemographic2 = ((NGValue)reader["ud_demographic2"]).GetString(),
                RequireUdDemographic2Indicator = ((NGValue)reader["require_ud_demographic2_ind"]).GetBooleanSafe(),
                UdDemographic3 = ((NGValue)reader["ud_demographic3"]).GetString(),
                RequireUdDemographic3Indicator = ((NGValue)reader["require_ud_demographic3_ind"]).GetBooleanSafe(),
                UdDemographic4 = ((NGValue)reader["ud_demographic4"]).GetString(),
                RequireUdDemographic4Indicator = ((NGValue)reader["require_ud_demographic4_ind"]).GetBooleanSafe(),
                EnterprisePatientAlertIndicator = ((NGValue)reader["enterprise_patient_alert_ind"]).GetBooleanSafe(),
                CompressImageIndicator = ((NGValue)reader["compress_image_ind"]).GetBooleanSafe(),
                UdsFieldIndicator = ((NGValue)reader["uds_field_ind"]).GetBooleanSafe(),
                IntrfReorderChargesIndicator = ((NGValue)reader["intrf_reorder_charges_ind"]).GetBooleanSafe(),
                ReqHomelessUdsIndicator = ((NGValue)reader["req_homeless_uds_ind"]).GetBooleanSafe(),
                ReqMigWrkrUdsIndicator = ((NGValue)reader["req_mig_wrkr_uds_ind"]).GetBooleanSafe(),
                ReqLangBarUdsIndicator = ((NGValue)reader["req_lang_bar_uds_ind"]).GetBooleanSafe(),
                ReqPrimCovUdsIndicator = ((NGValue)reader["req_prim_cov_uds_ind"]).GetBooleanSafe(),
                RvuAdjustTotDesc = ((NGValue)reader["rvu_adj_tot_desc"]).GetString(),
                RvuAdjustTotIndicator = ((NGValue)reader["rvu_adj_tot_ind"]).GetBooleanSafe(),
                LocationMasterCaption = ((NGValue)reader["location_mstr_caption"]).GetString(),
                IcsChartAlertIndicator = ((NGValue)reader["ics_chart_alert_ind"]).GetBooleanSafe(),
                IcsMaxScanningServices = ((NGValue)reader["ics_max_scanning_services"]).GetInt32Safe(),
                EnterpriseChartIndicator = ((NGValue)reader["enterprise_chart_ind"]).GetBooleanSafe(),
                EnterpriseChartDefaultIndicator = ((NGValue)reader["enterprise_chart_default_ind"]).GetBooleanSafe(),
                Rvu5 = ((NGValue)reader["rvu5"]).GetString(),
                Rvu6 = ((NGValue)reader["rvu6"]).GetString(),
                Rvu7 = ((NGValue)reader["rvu7"]).GetString(),
                Rvu8 = ((NGValue)reader["rvu8"]).GetString(),
                MaxOcrDocuments = ((NGValue)reader["max_ocr_documents"]).GetDecimalSafe(),
                LookupUdDemoNumber = ((NGValue)reader["lookup_ud_demo_nbr"]).GetInt32Safe(),
                IcsMaxDpi = ((NGValue)reader["ics_max_dpi"]).GetInt32Safe(),
                ContractSubgrouping1 = ((NGValue)reader["contract_subgrouping1"]).GetString(),
                ContractSubgrouping2 = ((NGValue)reader["contract_subgrouping2"]).GetString(),
                ReqPubHsngPriCareUdsIndicator = ((NGValue)reader["req_pub_hsng_pri_care_uds_ind"]).GetBooleanSafe(),
                ReqSchoolHlthCtrUdsIndicator = ((NGValue)reader["req_school_hlth_ctr_uds_ind"]).GetBooleanSafe(),
                MultiCoPayIndicator = ((NGValue)reader["multi_co_pay_ind"]).GetBooleanSafe(),
                EnterprisePatientBalanceAlertIndicator = ((NGValue)reader["enterprise_pat_bal_alert_ind"]).GetBooleanSafe(),
                PracticeQuickFileIndicator = ((NGValue)reader["practice_quick_file_ind"]).GetBooleanSafe(),
                ExtEditPayerIdNumber = ((NGValue)reader["ext_edit_payer_id_nbr"]).GetString(),
                ExternalId = ((NGValue)reader["external_id"]).GetInt32Safe(),
                EmpiUrl = ((NGValue)reader["EMPI_url"]).GetString(),
                ReqRaceIndicator = ((NGValue)reader["req_race_ind"]).GetBooleanSafe(),
                ReqEthnicityIndicator = ((NGValue)reader["req_ethnicity_ind"]).GetBooleanSafe(),
                ReqConsentToTreatUdsIndicator = ((NGValue)reader["req_consent_to_treat_uds_ind"]).GetBooleanSafe(),
                ReqTribalAffiliationUdsIndicator = ((NGValue)reader["req_tribal_affiliation_uds_ind"]).GetBooleanSafe(),
                ReqBloodQuantumUdsIndicator = ((NGValue)reader["req_blood_quantum_uds_ind"]).GetBooleanSafe(),
                ReqVeteranStatusUdsIndicator = ((NGValue)reader["req_veteran_status_uds_ind"]).GetBooleanSafe(),
                IcsPrintwatermarkIndicator = ((NGValue)reader["ics_printwatermark_ind"]).GetBooleanSafe(),
                IcsWatermarkText = ((NGValue)reader["ics_watermark_text"]).GetString(),
                IcsWatermarkOrientation = ((NGValue)reader["ics_watermark_orientation"]).GetInt32Safe(),
                IcsWatermarkFontsize = ((NGValue)reader["ics_watermark_fontsize"]).GetInt32Safe(),
                ReasonCodeSubgrouping1 = ((NGValue)reader["reason_code_subgrouping1"]).GetString(),
                ReasonCodeSubgrouping2 = ((NGValue)reader["reason_code_subgrouping2"]).GetString(),
                BatchGroupingsIndicator = ((NGValue)reader["batch_groupings_ind"]).GetBooleanSafe(),
                ReqCommunicationCodeIndicator = ((NGValue)reader["req_comm_code_ind"]).GetBooleanSafe(),
                SimRvu1 = ((NGValue)reader["sim_rvu1"]).GetString(),
                SimRvu2 = ((NGValue)reader["sim_rvu2"]).GetString(),
                SimRvu3 = ((NGValue)reader["sim_rvu3"]).GetString(),
                SimRvu4 = ((NGValue)reader["sim_rvu4"]).GetString(),
                SimRvu5 = ((NGValue)reader["sim_rvu5"]).GetString(),
                SimRvu6 = ((NGValue)reader["sim_rvu6"]).GetString(),
                SimRvu7 = ((NGValue)reader["sim_rvu7"]).GetString(),
                SimRvu8 = ((NGValue)reader["sim_rvu8"]).GetString(),
                EnterpriseAllergyIndicator = ((NGValue)reader["enterprise_allergy_ind"]).GetBooleanSafe(),
                EnterpriseCaseIndicator = ((NGValue)reader["enterprise_case_ind"]).GetBooleanSafe(),
                ReqHeadHouseholdIndicator = ((NGValue)reader["req_head_household_ind"]).GetBooleanSafe(),
                ReqIhsElStsUdsIndicator = ((NGValue)reader["req_ihs_el_sts_uds_ind"]).GetBooleanSafe(),
                ReqTribClassUdsIndicator = ((NGValue)reader["req_trib_class_uds_ind"]).GetBooleanSafe(),
                ReqDecendancyUdsIndicator = ((NGValue)reader["req_decendancy_uds_ind"]).GetBooleanSafe(),
                ReqFamInfoUdsIndicator = ((NGValue)reader["req_fam_info_uds_ind"]).GetBooleanSafe(),
                MedSumCcdUrl = ((NGValue)reader["med_sum_ccd_url"]).GetString(),
                UdDemo11 = ((NGValue)reader["ud_demo11"]).GetString(),
                UdDemo12 = ((NGValue)reader["ud_demo12"]).GetString(),
                UdDemo13 = ((NGValue)reader["ud_demo13"]).GetString(),
                UdDemo14 = ((NGValue)reader["ud_demo14"]).GetString(),
                RequireUdDemo11Indicator = ((NGValue)reader["require_ud_demo11_ind"]).GetBooleanSafe(),
                RequireUdDemo12Indicator = ((NGValue)reader["require_ud_demo12_ind"]).GetBooleanSafe(),
                RequireUdDemo13Indicator = ((NGValue)reader["require_ud_demo13_ind"]).GetBooleanSafe(),
                RequireUdDemo14Indicator = ((NGValue)reader["require_ud_demo14_ind"]).GetBooleanSafe(),
                EthnicityShowGeneralIndicator = ((NGValue)reader["ethnicity_show_general_ind"]).GetBooleanSafe(),
                EthnicityShowUdsIndicator = ((NGValue)reader["ethnicity_show_uds_ind"]).GetBooleanSafe(),
                RaceShowGeneralIndicator = ((NGValue)reader["race_show_general_ind"]).GetBooleanSafe(),
                RaceShowUdsIndicator = ((NGValue)reader["race_show_uds_ind"]).GetBooleanSafe(),
                RequireUdDemo11ChartIndicator = ((NGValue)reader["require_ud_demo11_chart_ind"]).GetBooleanSafe(),
                RequireUdDemo12ChartIndicator = ((NGValue)reader["require_ud_demo12_chart_ind"]).GetBooleanSafe(),
                RequireUdDemo13ChartIndicator = ((NGValue)reader["require_ud_demo13_chart_ind"]).GetBooleanSafe(),
                RequireUdDemo14ChartIndicator = ((NGValue)reader["require_ud_demo14_chart_ind"]).GetBooleanSafe(),
                AllowDemoexEditIndicator = ((NGValue)reader["allow_demoex_edit_ind"]).GetBooleanSafe(),
                AdvSimModeIndicator = ((NGValue)reader["adv_sim_mode_ind"]).GetBooleanSafe(),
                PricingRegionSelfpayLibraryId = ((NGValue)reader["pricing_region_selfpay_lib_id"]).GetSysGuidSafe(),
                PricingRegionLibraryId = ((NGValue)reader["pricing_region_lib_id"]).GetSysGuidSafe(),
                ReqEffLocPricingRegInd = ((NGValue)reader["req_eff_loc_pricing_reg_ind"]).GetBooleanSafe(),
                DefLibIfSIMNotFoundInd = ((NGValue)reader["def_lib_if_sim_not_found_ind"]).GetBooleanSafe(),
                DefLibIfSIMNotFoundAlert = ((NGValue)reader["def_lib_if_sIM_not_found_alert"]).GetString()
            };

        }

        /// <summary>
        /// Shared query path for GetAll and Get. It appends the optional WHERE fragment, runs the
        /// statement on either the injected client or a temporary one, and returns a fully filled
        /// list. The where text is spliced into the SQL as-is, so callers pass only fixed SQL text
        /// and send values through the parameters array, as Get does.
        /// </summary>
        private IEnumerable<EnterprisePreferencesData> Read(string where, params SmartParam[] parameters)
        {
            // WITH (NOLOCK) is a SQL Server table hint: the read takes no shared locks, so it does
            // not wait on writers and can see rows from transactions that have not committed yet.
            // The alias p is not referenced by any column in the list.
            var     sql = $"SELECT {ColumnNames} FROM enterprise_prefs p  WITH (NOLOCK)";
            // The list is created here and filled by ExecuteRead, which appends to this same
            // instance and hands it back.
            var ret = new List<EnterprisePreferencesData>();
            // GetAll passes an empty string, which skips this branch. Get passes its enterprise_id
            // condition, which takes it.
            if (!string.IsNullOrEmpty(where))
            {
                // Only the word WHERE is added here. Any spacing, conditions and parameter
                // placeholders come entirely from the caller's fragment.
                sql += @" WHERE " + where;
            }
            // No injected client exists, which means the parameterless constructor was used or
            // null was passed in. In that case a short-lived client is opened just for this query.
            if (_dbClient == null)
            {
                // The using block disposes the temporary client when the query finishes or throws.
                // Because ExecuteRead has already copied every row into the list before this
                // point, the returned data does not depend on the client still being open.
                using (DatabaseClient client = new DatabaseClient(InstanceMgr.ProcessInstance))
                {
                    // The list returned is the same instance that was passed in, so this
                    // assignment keeps ret pointing at the filled list.
                    ret = ExecuteRead(parameters, sql, ret, client);
                }
            }
            else
            {
                // The injected client is used without a using block, so it stays open for the
                // caller to reuse or dispose.
                ret = ExecuteRead(parameters, sql, ret, _dbClient);
            }
            // By this point the result is an in-memory list, never a lazy sequence. Callers can
            // therefore enumerate it after the temporary client has been disposed.
            return ret;
        }

        /// <summary>
        /// Runs sql on the given client and appends one mapped object per returned row to ret. It
        /// then returns ret itself rather than a new list, so any items already in ret are kept
        /// ahead of the new ones.
        /// </summary>
        private List<EnterprisePreferencesData> ExecuteRead(SmartParam[] parameters, string sql,
            List<EnterprisePreferencesData> ret, DatabaseClient client)
        {
            // The reader is created with the finished SQL text, the client and the parameter
            // array, and the using block disposes it after the loop, even if FromReader throws
            // partway through the rows. For GetAll, the parameter array is empty.
            using (var reader = new SmartDataReader(sql, client, parameters))
            {
                // Each call advances the reader to the next row and returns false once the rows
                // are exhausted. For example, three matching rows give three passes through the
                // loop, and zero rows give none, which leaves ret empty.
                while (reader.Read())
                {
                    // Rows are appended in the order the reader delivers them, so the list order
                    // is the database's row order.
                    ret.Add(FromReader(reader));
                }
            }
            // For Get, Read then passes this list through FirstOrDefault. For GetAll, the list is
            // returned as it stands.
            return ret;
        }
    }
}
