-- Charge recalculation (194's manager through 114's engines and 036's data access): the billing columns of the
-- encounter row that 036's PatientEncounterDataAccess reads whole (FromReader). Types follow the readers: ids uuid,
-- indicators char(1), the dates read as text varchar, the counter and rate amounts (read without a null check) 0 by default.
ALTER TABLE patient_encounter ADD COLUMN IF NOT EXISTS accident_code varchar;
ALTER TABLE patient_encounter ADD COLUMN IF NOT EXISTS admit_date varchar;
ALTER TABLE patient_encounter ADD COLUMN IF NOT EXISTS admit_provider_id uuid;
ALTER TABLE patient_encounter ADD COLUMN IF NOT EXISTS admit_provider_name varchar;
ALTER TABLE patient_encounter ADD COLUMN IF NOT EXISTS agency_id uuid;
ALTER TABLE patient_encounter ADD COLUMN IF NOT EXISTS auto_accd_loc varchar;
ALTER TABLE patient_encounter ADD COLUMN IF NOT EXISTS bad_debt_prelist_date varchar;
ALTER TABLE patient_encounter ADD COLUMN IF NOT EXISTS bad_debt_status_id uuid;
ALTER TABLE patient_encounter ADD COLUMN IF NOT EXISTS bill_hold_date varchar;
ALTER TABLE patient_encounter ADD COLUMN IF NOT EXISTS billable_ind char(1);
ALTER TABLE patient_encounter ADD COLUMN IF NOT EXISTS billable_timestamp timestamp;
ALTER TABLE patient_encounter ADD COLUMN IF NOT EXISTS billable_timestamp_tz integer;
ALTER TABLE patient_encounter ADD COLUMN IF NOT EXISTS bp_diastolic integer;
ALTER TABLE patient_encounter ADD COLUMN IF NOT EXISTS bp_systolic integer;
ALTER TABLE patient_encounter ADD COLUMN IF NOT EXISTS budget_ind char(1);
ALTER TABLE patient_encounter ADD COLUMN IF NOT EXISTS case_id uuid;
ALTER TABLE patient_encounter ADD COLUMN IF NOT EXISTS casemgt_case_id uuid;
ALTER TABLE patient_encounter ADD COLUMN IF NOT EXISTS checkin_datetime timestamp;
ALTER TABLE patient_encounter ADD COLUMN IF NOT EXISTS checkin_datetime_tz integer;
ALTER TABLE patient_encounter ADD COLUMN IF NOT EXISTS checkout_datetime timestamp;
ALTER TABLE patient_encounter ADD COLUMN IF NOT EXISTS checkout_datetime_tz integer;
ALTER TABLE patient_encounter ADD COLUMN IF NOT EXISTS clinical_ind char(1);
ALTER TABLE patient_encounter ADD COLUMN IF NOT EXISTS cob1_insured_person_id uuid;
ALTER TABLE patient_encounter ADD COLUMN IF NOT EXISTS cob1_payer_id uuid;
ALTER TABLE patient_encounter ADD COLUMN IF NOT EXISTS cob1_person_payer_id uuid;
ALTER TABLE patient_encounter ADD COLUMN IF NOT EXISTS collection_letter_id uuid;
ALTER TABLE patient_encounter ADD COLUMN IF NOT EXISTS complaint varchar;
ALTER TABLE patient_encounter ADD COLUMN IF NOT EXISTS cond_rel_emp_ind char(1);
ALTER TABLE patient_encounter ADD COLUMN IF NOT EXISTS consult1_provider_id uuid;
ALTER TABLE patient_encounter ADD COLUMN IF NOT EXISTS consult1_provider_name varchar;
ALTER TABLE patient_encounter ADD COLUMN IF NOT EXISTS consult2_provider_id uuid;
ALTER TABLE patient_encounter ADD COLUMN IF NOT EXISTS consult2_provider_name varchar;
ALTER TABLE patient_encounter ADD COLUMN IF NOT EXISTS convert_in_progress_ind char(1);
ALTER TABLE patient_encounter ADD COLUMN IF NOT EXISTS create_timestamp timestamp;
ALTER TABLE patient_encounter ADD COLUMN IF NOT EXISTS create_timestamp_tz integer;
ALTER TABLE patient_encounter ADD COLUMN IF NOT EXISTS created_by integer NOT NULL DEFAULT 0;
ALTER TABLE patient_encounter ADD COLUMN IF NOT EXISTS delay_reason_cd varchar;
ALTER TABLE patient_encounter ADD COLUMN IF NOT EXISTS discharge_date varchar;
ALTER TABLE patient_encounter ADD COLUMN IF NOT EXISTS elig_data_check_ind char(1);
ALTER TABLE patient_encounter ADD COLUMN IF NOT EXISTS eligibility_id uuid;
ALTER TABLE patient_encounter ADD COLUMN IF NOT EXISTS enc_status varchar;
ALTER TABLE patient_encounter ADD COLUMN IF NOT EXISTS enc_tax_rate_ind char(1);
ALTER TABLE patient_encounter ADD COLUMN IF NOT EXISTS epsdt_enc_code varchar;
ALTER TABLE patient_encounter ADD COLUMN IF NOT EXISTS epsdt_enc_code_other varchar;
ALTER TABLE patient_encounter ADD COLUMN IF NOT EXISTS epsdt_ref_code varchar;
ALTER TABLE patient_encounter ADD COLUMN IF NOT EXISTS epsdt_ref_cond_code varchar;
ALTER TABLE patient_encounter ADD COLUMN IF NOT EXISTS facility_location_id uuid;
ALTER TABLE patient_encounter ADD COLUMN IF NOT EXISTS family_planning_ind char(1);
ALTER TABLE patient_encounter ADD COLUMN IF NOT EXISTS final_bill_date varchar;
ALTER TABLE patient_encounter ADD COLUMN IF NOT EXISTS followup_date varchar;
ALTER TABLE patient_encounter ADD COLUMN IF NOT EXISTS followup_ind char(1);
ALTER TABLE patient_encounter ADD COLUMN IF NOT EXISTS fqhc_dirty_ind char(1);
ALTER TABLE patient_encounter ADD COLUMN IF NOT EXISTS fqhc_enc_ind char(1);
ALTER TABLE patient_encounter ADD COLUMN IF NOT EXISTS fqhc_update_date varchar;
ALTER TABLE patient_encounter ADD COLUMN IF NOT EXISTS group_enc_id uuid;
ALTER TABLE patient_encounter ADD COLUMN IF NOT EXISTS group_id uuid;
ALTER TABLE patient_encounter ADD COLUMN IF NOT EXISTS guar_id uuid;
ALTER TABLE patient_encounter ADD COLUMN IF NOT EXISTS guar_type varchar;
ALTER TABLE patient_encounter ADD COLUMN IF NOT EXISTS hearing_vision_rx_date varchar;
ALTER TABLE patient_encounter ADD COLUMN IF NOT EXISTS height numeric(19,2);
ALTER TABLE patient_encounter ADD COLUMN IF NOT EXISTS homebound_ind char(1);
ALTER TABLE patient_encounter ADD COLUMN IF NOT EXISTS incident_to_enc_ind char(1);
ALTER TABLE patient_encounter ADD COLUMN IF NOT EXISTS init_treatment_date varchar;
ALTER TABLE patient_encounter ADD COLUMN IF NOT EXISTS last_bill_date varchar;
ALTER TABLE patient_encounter ADD COLUMN IF NOT EXISTS last_print_statement_date varchar;
ALTER TABLE patient_encounter ADD COLUMN IF NOT EXISTS last_seen_date varchar;
ALTER TABLE patient_encounter ADD COLUMN IF NOT EXISTS last_statement_date varchar;
ALTER TABLE patient_encounter ADD COLUMN IF NOT EXISTS lock_timestamp timestamp;
ALTER TABLE patient_encounter ADD COLUMN IF NOT EXISTS lock_timestamp_tz integer;
ALTER TABLE patient_encounter ADD COLUMN IF NOT EXISTS locked_by integer;
ALTER TABLE patient_encounter ADD COLUMN IF NOT EXISTS modified_by integer NOT NULL DEFAULT 0;
ALTER TABLE patient_encounter ADD COLUMN IF NOT EXISTS modify_timestamp timestamp;
ALTER TABLE patient_encounter ADD COLUMN IF NOT EXISTS modify_timestamp_tz integer;
ALTER TABLE patient_encounter ADD COLUMN IF NOT EXISTS mrkt_comments varchar;
ALTER TABLE patient_encounter ADD COLUMN IF NOT EXISTS mrkt_details varchar;
ALTER TABLE patient_encounter ADD COLUMN IF NOT EXISTS mrkt_plan_id uuid;
ALTER TABLE patient_encounter ADD COLUMN IF NOT EXISTS mrkt_source_id uuid;
ALTER TABLE patient_encounter ADD COLUMN IF NOT EXISTS mrkt_source_type integer;
ALTER TABLE patient_encounter ADD COLUMN IF NOT EXISTS not_assigned_prov_elec_ind char(1);
ALTER TABLE patient_encounter ADD COLUMN IF NOT EXISTS old_enc_id varchar;
ALTER TABLE patient_encounter ADD COLUMN IF NOT EXISTS onset_date timestamp;
ALTER TABLE patient_encounter ADD COLUMN IF NOT EXISTS onset_time varchar;
ALTER TABLE patient_encounter ADD COLUMN IF NOT EXISTS optical_ind char(1);
ALTER TABLE patient_encounter ADD COLUMN IF NOT EXISTS outsource_exempt_ind char(1);
ALTER TABLE patient_encounter ADD COLUMN IF NOT EXISTS parent_enc_id uuid;
ALTER TABLE patient_encounter ADD COLUMN IF NOT EXISTS pat_resp_date varchar;
ALTER TABLE patient_encounter ADD COLUMN IF NOT EXISTS patient_type_id uuid;
ALTER TABLE patient_encounter ADD COLUMN IF NOT EXISTS pm_ind char(1);
ALTER TABLE patient_encounter ADD COLUMN IF NOT EXISTS pre_list_eff_date varchar;
ALTER TABLE patient_encounter ADD COLUMN IF NOT EXISTS pre_list_ind char(1);
ALTER TABLE patient_encounter ADD COLUMN IF NOT EXISTS prim_enc_rate_amt numeric(19,2) NOT NULL DEFAULT 0;
ALTER TABLE patient_encounter ADD COLUMN IF NOT EXISTS prim_enc_rate_sim varchar;
ALTER TABLE patient_encounter ADD COLUMN IF NOT EXISTS prim_er_billing_status varchar;
ALTER TABLE patient_encounter ADD COLUMN IF NOT EXISTS print_stmt_ind char(1);
ALTER TABLE patient_encounter ADD COLUMN IF NOT EXISTS pulse integer;
ALTER TABLE patient_encounter ADD COLUMN IF NOT EXISTS pwk_attach_ctrl_nbr varchar;
ALTER TABLE patient_encounter ADD COLUMN IF NOT EXISTS pwk_attach_ctrl_nbr_10 varchar;
ALTER TABLE patient_encounter ADD COLUMN IF NOT EXISTS pwk_attach_ctrl_nbr_2 varchar;
ALTER TABLE patient_encounter ADD COLUMN IF NOT EXISTS pwk_attach_ctrl_nbr_3 varchar;
ALTER TABLE patient_encounter ADD COLUMN IF NOT EXISTS pwk_attach_ctrl_nbr_4 varchar;
ALTER TABLE patient_encounter ADD COLUMN IF NOT EXISTS pwk_attach_ctrl_nbr_5 varchar;
ALTER TABLE patient_encounter ADD COLUMN IF NOT EXISTS pwk_attach_ctrl_nbr_6 varchar;
ALTER TABLE patient_encounter ADD COLUMN IF NOT EXISTS pwk_attach_ctrl_nbr_7 varchar;
ALTER TABLE patient_encounter ADD COLUMN IF NOT EXISTS pwk_attach_ctrl_nbr_8 varchar;
ALTER TABLE patient_encounter ADD COLUMN IF NOT EXISTS pwk_attach_ctrl_nbr_9 varchar;
ALTER TABLE patient_encounter ADD COLUMN IF NOT EXISTS pwk_report_trans_cd varchar;
ALTER TABLE patient_encounter ADD COLUMN IF NOT EXISTS pwk_report_trans_cd_10 varchar;
ALTER TABLE patient_encounter ADD COLUMN IF NOT EXISTS pwk_report_trans_cd_2 varchar;
ALTER TABLE patient_encounter ADD COLUMN IF NOT EXISTS pwk_report_trans_cd_3 varchar;
ALTER TABLE patient_encounter ADD COLUMN IF NOT EXISTS pwk_report_trans_cd_4 varchar;
ALTER TABLE patient_encounter ADD COLUMN IF NOT EXISTS pwk_report_trans_cd_5 varchar;
ALTER TABLE patient_encounter ADD COLUMN IF NOT EXISTS pwk_report_trans_cd_6 varchar;
ALTER TABLE patient_encounter ADD COLUMN IF NOT EXISTS pwk_report_trans_cd_7 varchar;
ALTER TABLE patient_encounter ADD COLUMN IF NOT EXISTS pwk_report_trans_cd_8 varchar;
ALTER TABLE patient_encounter ADD COLUMN IF NOT EXISTS pwk_report_trans_cd_9 varchar;
ALTER TABLE patient_encounter ADD COLUMN IF NOT EXISTS pwk_report_type_cd varchar;
ALTER TABLE patient_encounter ADD COLUMN IF NOT EXISTS pwk_report_type_cd_10 varchar;
ALTER TABLE patient_encounter ADD COLUMN IF NOT EXISTS pwk_report_type_cd_2 varchar;
ALTER TABLE patient_encounter ADD COLUMN IF NOT EXISTS pwk_report_type_cd_3 varchar;
ALTER TABLE patient_encounter ADD COLUMN IF NOT EXISTS pwk_report_type_cd_4 varchar;
ALTER TABLE patient_encounter ADD COLUMN IF NOT EXISTS pwk_report_type_cd_5 varchar;
ALTER TABLE patient_encounter ADD COLUMN IF NOT EXISTS pwk_report_type_cd_6 varchar;
ALTER TABLE patient_encounter ADD COLUMN IF NOT EXISTS pwk_report_type_cd_7 varchar;
ALTER TABLE patient_encounter ADD COLUMN IF NOT EXISTS pwk_report_type_cd_8 varchar;
ALTER TABLE patient_encounter ADD COLUMN IF NOT EXISTS pwk_report_type_cd_9 varchar;
ALTER TABLE patient_encounter ADD COLUMN IF NOT EXISTS refer_location_id uuid;
ALTER TABLE patient_encounter ADD COLUMN IF NOT EXISTS refer_provider_name varchar;
ALTER TABLE patient_encounter ADD COLUMN IF NOT EXISTS reinstate_date varchar;
ALTER TABLE patient_encounter ADD COLUMN IF NOT EXISTS rental_id uuid;
ALTER TABLE patient_encounter ADD COLUMN IF NOT EXISTS rental_ind char(1);
ALTER TABLE patient_encounter ADD COLUMN IF NOT EXISTS same_similar_symp_date varchar;
ALTER TABLE patient_encounter ADD COLUMN IF NOT EXISTS sec_enc_rate_amt numeric(19,2) NOT NULL DEFAULT 0;
ALTER TABLE patient_encounter ADD COLUMN IF NOT EXISTS sec_enc_rate_sim varchar;
ALTER TABLE patient_encounter ADD COLUMN IF NOT EXISTS sec_er_billing_status varchar;
ALTER TABLE patient_encounter ADD COLUMN IF NOT EXISTS send_coll_letter_ind char(1);
ALTER TABLE patient_encounter ADD COLUMN IF NOT EXISTS service_auth_excep_cd varchar;
ALTER TABLE patient_encounter ADD COLUMN IF NOT EXISTS sim_emr_prompt_ind char(1);
ALTER TABLE patient_encounter ADD COLUMN IF NOT EXISTS sim_ext_prompt_ind char(1);
ALTER TABLE patient_encounter ADD COLUMN IF NOT EXISTS sim_prompt_ind char(1);
ALTER TABLE patient_encounter ADD COLUMN IF NOT EXISTS site_id varchar;
ALTER TABLE patient_encounter ADD COLUMN IF NOT EXISTS sliding_fee_action_ind char(1);
ALTER TABLE patient_encounter ADD COLUMN IF NOT EXISTS source_product_id varchar;
ALTER TABLE patient_encounter ADD COLUMN IF NOT EXISTS special_program_code varchar;
ALTER TABLE patient_encounter ADD COLUMN IF NOT EXISTS statement_counter integer NOT NULL DEFAULT 0;
ALTER TABLE patient_encounter ADD COLUMN IF NOT EXISTS supervisor_provider_id uuid;
ALTER TABLE patient_encounter ADD COLUMN IF NOT EXISTS tax_rate_ind char(1);
ALTER TABLE patient_encounter ADD COLUMN IF NOT EXISTS temperature numeric(19,2);
ALTER TABLE patient_encounter ADD COLUMN IF NOT EXISTS ter_enc_rate_amt numeric(19,2) NOT NULL DEFAULT 0;
ALTER TABLE patient_encounter ADD COLUMN IF NOT EXISTS ter_enc_rate_sim varchar;
ALTER TABLE patient_encounter ADD COLUMN IF NOT EXISTS ter_er_billing_status varchar;
ALTER TABLE patient_encounter ADD COLUMN IF NOT EXISTS type_of_bill varchar;
ALTER TABLE patient_encounter ADD COLUMN IF NOT EXISTS ub92_enc_ind char(1);
ALTER TABLE patient_encounter ADD COLUMN IF NOT EXISTS ub92_initial_enc_id uuid;
ALTER TABLE patient_encounter ADD COLUMN IF NOT EXISTS ub92_linked_enc_id uuid;
ALTER TABLE patient_encounter ADD COLUMN IF NOT EXISTS ud_billing_collections1 varchar;
ALTER TABLE patient_encounter ADD COLUMN IF NOT EXISTS ud_billing_collections2 varchar;
ALTER TABLE patient_encounter ADD COLUMN IF NOT EXISTS ud_billing_collections3 varchar;
ALTER TABLE patient_encounter ADD COLUMN IF NOT EXISTS ud_billing_collections4 varchar;
ALTER TABLE patient_encounter ADD COLUMN IF NOT EXISTS ud_clinical1 varchar;
ALTER TABLE patient_encounter ADD COLUMN IF NOT EXISTS ud_clinical2 varchar;
ALTER TABLE patient_encounter ADD COLUMN IF NOT EXISTS ud_clinical3 varchar;
ALTER TABLE patient_encounter ADD COLUMN IF NOT EXISTS ud_clinical4 varchar;
ALTER TABLE patient_encounter ADD COLUMN IF NOT EXISTS uds_homeless_status_id uuid;
ALTER TABLE patient_encounter ADD COLUMN IF NOT EXISTS user_defined1 varchar;
ALTER TABLE patient_encounter ADD COLUMN IF NOT EXISTS user_defined2 varchar;
ALTER TABLE patient_encounter ADD COLUMN IF NOT EXISTS user_defined3 varchar;
ALTER TABLE patient_encounter ADD COLUMN IF NOT EXISTS user_defined4 varchar;
ALTER TABLE patient_encounter ADD COLUMN IF NOT EXISTS vision_code_category varchar;
ALTER TABLE patient_encounter ADD COLUMN IF NOT EXISTS vision_code_category_2 varchar;
ALTER TABLE patient_encounter ADD COLUMN IF NOT EXISTS vision_code_category_3 varchar;
ALTER TABLE patient_encounter ADD COLUMN IF NOT EXISTS vision_condition_ind_cd varchar;
ALTER TABLE patient_encounter ADD COLUMN IF NOT EXISTS vision_condition_ind_cd_2 varchar;
ALTER TABLE patient_encounter ADD COLUMN IF NOT EXISTS vision_condition_ind_cd_3 varchar;
ALTER TABLE patient_encounter ADD COLUMN IF NOT EXISTS weight numeric(19,2);
-- The recalculation's failure flag, which it writes back after each run (UpdateRecalcFailIndicator).
ALTER TABLE patient_encounter ADD COLUMN IF NOT EXISTS recalc_fail_ind char(1);

-- The practice preferences that the recalculation reads from practice_misc (036's PracticePreferencesDataAccess and
-- PracticeMiscDataAccess): the practice's default service item library, the closing date (yyyyMMdd), the flags.
ALTER TABLE practice_misc ADD COLUMN IF NOT EXISTS service_item_lib_id uuid;
ALTER TABLE practice_misc ADD COLUMN IF NOT EXISTS chg_derive_pos_enc_fac_ind char(1);
ALTER TABLE practice_misc ADD COLUMN IF NOT EXISTS auto_close_ind char(1);
ALTER TABLE practice_misc ADD COLUMN IF NOT EXISTS current_closing_date varchar(8);
ALTER TABLE practice_misc ADD COLUMN IF NOT EXISTS sim_exception_id uuid;
ALTER TABLE practice_misc ADD COLUMN IF NOT EXISTS pat_proc_act_lck_enc_ind char(1);
ALTER TABLE practice_misc ADD COLUMN IF NOT EXISTS in_progress_ind char(1);
ALTER TABLE practice_misc ADD COLUMN IF NOT EXISTS convert_in_progress_ind char(1);

-- The service item libraries and their items (036's ServiceItemDataAccess): the price a recalculation takes.
CREATE TABLE IF NOT EXISTS library_mstr (
    library_id   uuid PRIMARY KEY,
    description  varchar(100),
    delete_ind   char(1) DEFAULT 'N'
);
CREATE TABLE IF NOT EXISTS cpt4_code_mstr (
    cpt4_code_id     varchar(30) PRIMARY KEY,
    description      varchar(255),
    type_of_service  varchar(10)
);
CREATE TABLE IF NOT EXISTS service_item_mstr (
    service_item_lib_id         uuid NOT NULL,
    service_item_id             varchar(30) NOT NULL,
    description                 varchar(255),
    place_of_service            varchar(10),
    cpt4_code_id                varchar(30),
    current_price               numeric(19,2),
    current_price_facility      numeric(19,2),
    def_quantity                integer,
    modifier_1                  varchar(2),
    modifier_2                  varchar(2),
    user_defined1_amt           numeric(19,2),
    user_defined1_amt_facility  numeric(19,2),
    user_defined2_amt           numeric(19,2),
    user_defined2_amt_facility  numeric(19,2),
    unassigned_benefit          numeric(19,2),
    unassigned_benefit_fac      numeric(19,2),
    eff_date                    varchar(8),
    exp_date                    varchar(8),
    narrative                   varchar(255),
    rental_ind                  char(1),
    rental_duration_per_unit    varchar(10),
    def_suppress_billing_ind    char(1),
    pat_resp_ind                char(1),
    national_drug_code          varchar(30),
    component                   varchar(10),
    form                        varchar(10),
    base_unit                   integer,
    anesthesia_billing_ind      char(1),
    behavioral_billing_ind      char(1),
    sim_exception_detail_id     uuid,
    delete_ind                  char(1) DEFAULT 'N'
);
CREATE TABLE IF NOT EXISTS sim_lib_payer_groups (
    service_item_lib_id  uuid,
    service_item_id      varchar(30),
    payer_id             uuid,
    force_pat_resp_ind   char(1)
);

-- The enterprise preferences that the library lookup reads (036's EnterprisePreferencesDataAccess, all its columns).
ALTER TABLE enterprise_prefs ADD COLUMN IF NOT EXISTS archive_claim_files_ind char(1);
ALTER TABLE enterprise_prefs ADD COLUMN IF NOT EXISTS archive_era_files_ind char(1);
ALTER TABLE enterprise_prefs ADD COLUMN IF NOT EXISTS archive_statements_ind char(1);
ALTER TABLE enterprise_prefs ADD COLUMN IF NOT EXISTS clinic_rate_site_ind char(1);
ALTER TABLE enterprise_prefs ADD COLUMN IF NOT EXISTS external_id_description varchar;
ALTER TABLE enterprise_prefs ADD COLUMN IF NOT EXISTS emr_manual_charge_process_ind char(1);
ALTER TABLE enterprise_prefs ADD COLUMN IF NOT EXISTS ext_manual_charge_process_ind char(1);
ALTER TABLE enterprise_prefs ADD COLUMN IF NOT EXISTS external_id_ind char(1);
ALTER TABLE enterprise_prefs ADD COLUMN IF NOT EXISTS max_chart_notes_bytes integer;
ALTER TABLE enterprise_prefs ADD COLUMN IF NOT EXISTS nyhcra_ind char(1);
ALTER TABLE enterprise_prefs ADD COLUMN IF NOT EXISTS practice_facility_ind char(1);
ALTER TABLE enterprise_prefs ADD COLUMN IF NOT EXISTS practice_payers_ind char(1);
ALTER TABLE enterprise_prefs ADD COLUMN IF NOT EXISTS practice_providers_ind char(1);
ALTER TABLE enterprise_prefs ADD COLUMN IF NOT EXISTS provider_subgrouping1 varchar;
ALTER TABLE enterprise_prefs ADD COLUMN IF NOT EXISTS provider_subgrouping2 varchar;
ALTER TABLE enterprise_prefs ADD COLUMN IF NOT EXISTS stored_proc_path varchar;
ALTER TABLE enterprise_prefs ADD COLUMN IF NOT EXISTS require_ud_demo1_ind char(1);
ALTER TABLE enterprise_prefs ADD COLUMN IF NOT EXISTS require_ud_demo2_ind char(1);
ALTER TABLE enterprise_prefs ADD COLUMN IF NOT EXISTS require_ud_demo3_ind char(1);
ALTER TABLE enterprise_prefs ADD COLUMN IF NOT EXISTS require_ud_demo4_ind char(1);
ALTER TABLE enterprise_prefs ADD COLUMN IF NOT EXISTS require_ud_demo1_chart_ind char(1);
ALTER TABLE enterprise_prefs ADD COLUMN IF NOT EXISTS require_ud_demo2_chart_ind char(1);
ALTER TABLE enterprise_prefs ADD COLUMN IF NOT EXISTS require_ud_demo3_chart_ind char(1);
ALTER TABLE enterprise_prefs ADD COLUMN IF NOT EXISTS require_ud_demo4_chart_ind char(1);
ALTER TABLE enterprise_prefs ADD COLUMN IF NOT EXISTS ud_demo1 varchar;
ALTER TABLE enterprise_prefs ADD COLUMN IF NOT EXISTS ud_demo2 varchar;
ALTER TABLE enterprise_prefs ADD COLUMN IF NOT EXISTS ud_demo3 varchar;
ALTER TABLE enterprise_prefs ADD COLUMN IF NOT EXISTS ud_demo4 varchar;
ALTER TABLE enterprise_prefs ADD COLUMN IF NOT EXISTS rvu1 varchar;
ALTER TABLE enterprise_prefs ADD COLUMN IF NOT EXISTS rvu2 varchar;
ALTER TABLE enterprise_prefs ADD COLUMN IF NOT EXISTS rvu3 varchar;
ALTER TABLE enterprise_prefs ADD COLUMN IF NOT EXISTS rvu4 varchar;
ALTER TABLE enterprise_prefs ADD COLUMN IF NOT EXISTS ud_demo1_ind char(1);
ALTER TABLE enterprise_prefs ADD COLUMN IF NOT EXISTS ud_demo2_ind char(1);
ALTER TABLE enterprise_prefs ADD COLUMN IF NOT EXISTS ud_demo3_ind char(1);
ALTER TABLE enterprise_prefs ADD COLUMN IF NOT EXISTS ud_demo4_ind char(1);
ALTER TABLE enterprise_prefs ADD COLUMN IF NOT EXISTS stored_proc_display varchar;
ALTER TABLE enterprise_prefs ADD COLUMN IF NOT EXISTS tax_id_nbr varchar;
ALTER TABLE enterprise_prefs ADD COLUMN IF NOT EXISTS save_all_checks_ind char(1);
ALTER TABLE enterprise_prefs ADD COLUMN IF NOT EXISTS save_chart_note_ind char(1);
ALTER TABLE enterprise_prefs ADD COLUMN IF NOT EXISTS third_millenium_file_ind char(1);
ALTER TABLE enterprise_prefs ADD COLUMN IF NOT EXISTS location_subgrouping1 varchar;
ALTER TABLE enterprise_prefs ADD COLUMN IF NOT EXISTS location_subgrouping2 varchar;
ALTER TABLE enterprise_prefs ADD COLUMN IF NOT EXISTS self_pay_description varchar;
ALTER TABLE enterprise_prefs ADD COLUMN IF NOT EXISTS archive_ack_files_ind char(1);
ALTER TABLE enterprise_prefs ADD COLUMN IF NOT EXISTS med_rec_nbr_sp varchar;
ALTER TABLE enterprise_prefs ADD COLUMN IF NOT EXISTS alt_med_req_nbr_on_ind char(1);
ALTER TABLE enterprise_prefs ADD COLUMN IF NOT EXISTS lock_interval integer;
ALTER TABLE enterprise_prefs ADD COLUMN IF NOT EXISTS payer_subgrouping1 varchar;
ALTER TABLE enterprise_prefs ADD COLUMN IF NOT EXISTS payer_subgrouping2 varchar;
ALTER TABLE enterprise_prefs ADD COLUMN IF NOT EXISTS tasks_bill_proc_ind char(1);
ALTER TABLE enterprise_prefs ADD COLUMN IF NOT EXISTS tasks_claim_edits_ind char(1);
ALTER TABLE enterprise_prefs ADD COLUMN IF NOT EXISTS create_timestamp timestamp;
ALTER TABLE enterprise_prefs ADD COLUMN IF NOT EXISTS created_by integer;
ALTER TABLE enterprise_prefs ADD COLUMN IF NOT EXISTS modified_by integer;
ALTER TABLE enterprise_prefs ADD COLUMN IF NOT EXISTS modify_timestamp timestamp;
ALTER TABLE enterprise_prefs ADD COLUMN IF NOT EXISTS ics_enable_cat_ind char(1);
ALTER TABLE enterprise_prefs ADD COLUMN IF NOT EXISTS ics_max_search_results integer;
ALTER TABLE enterprise_prefs ADD COLUMN IF NOT EXISTS ics_impersonate_user varchar;
ALTER TABLE enterprise_prefs ADD COLUMN IF NOT EXISTS ics_impersonate_domain varchar;
ALTER TABLE enterprise_prefs ADD COLUMN IF NOT EXISTS ics_impersonate_password varchar;
ALTER TABLE enterprise_prefs ADD COLUMN IF NOT EXISTS ics_impersonate_ind char(1);
ALTER TABLE enterprise_prefs ADD COLUMN IF NOT EXISTS ics_storage_path varchar;
ALTER TABLE enterprise_prefs ADD COLUMN IF NOT EXISTS require_ud_demo5_ind char(1);
ALTER TABLE enterprise_prefs ADD COLUMN IF NOT EXISTS require_ud_demo6_ind char(1);
ALTER TABLE enterprise_prefs ADD COLUMN IF NOT EXISTS require_ud_demo7_ind char(1);
ALTER TABLE enterprise_prefs ADD COLUMN IF NOT EXISTS require_ud_demo8_ind char(1);
ALTER TABLE enterprise_prefs ADD COLUMN IF NOT EXISTS require_ud_demo9_ind char(1);
ALTER TABLE enterprise_prefs ADD COLUMN IF NOT EXISTS require_ud_demo10_ind char(1);
ALTER TABLE enterprise_prefs ADD COLUMN IF NOT EXISTS require_ud_demo5_chart_ind char(1);
ALTER TABLE enterprise_prefs ADD COLUMN IF NOT EXISTS require_ud_demo6_chart_ind char(1);
ALTER TABLE enterprise_prefs ADD COLUMN IF NOT EXISTS require_ud_demo7_chart_ind char(1);
ALTER TABLE enterprise_prefs ADD COLUMN IF NOT EXISTS require_ud_demo8_chart_ind char(1);
ALTER TABLE enterprise_prefs ADD COLUMN IF NOT EXISTS require_ud_demo9_chart_ind char(1);
ALTER TABLE enterprise_prefs ADD COLUMN IF NOT EXISTS require_ud_demo10_chart_ind char(1);
ALTER TABLE enterprise_prefs ADD COLUMN IF NOT EXISTS ud_demo5 varchar;
ALTER TABLE enterprise_prefs ADD COLUMN IF NOT EXISTS ud_demo6 varchar;
ALTER TABLE enterprise_prefs ADD COLUMN IF NOT EXISTS ud_demo7 varchar;
ALTER TABLE enterprise_prefs ADD COLUMN IF NOT EXISTS ud_demo8 varchar;
ALTER TABLE enterprise_prefs ADD COLUMN IF NOT EXISTS ud_demo9 varchar;
ALTER TABLE enterprise_prefs ADD COLUMN IF NOT EXISTS ud_demo10 varchar;
ALTER TABLE enterprise_prefs ADD COLUMN IF NOT EXISTS entity_ind char(1);
ALTER TABLE enterprise_prefs ADD COLUMN IF NOT EXISTS write_epm_info_to_xml_ind char(1);
ALTER TABLE enterprise_prefs ADD COLUMN IF NOT EXISTS archive_277_files_ind char(1);
ALTER TABLE enterprise_prefs ADD COLUMN IF NOT EXISTS ics_remote_scanning_ind char(1);
ALTER TABLE enterprise_prefs ADD COLUMN IF NOT EXISTS ud_demographic1 varchar;
ALTER TABLE enterprise_prefs ADD COLUMN IF NOT EXISTS require_ud_demographic1_ind char(1);
ALTER TABLE enterprise_prefs ADD COLUMN IF NOT EXISTS ud_demographic2 varchar;
ALTER TABLE enterprise_prefs ADD COLUMN IF NOT EXISTS require_ud_demographic2_ind char(1);
ALTER TABLE enterprise_prefs ADD COLUMN IF NOT EXISTS ud_demographic3 varchar;
ALTER TABLE enterprise_prefs ADD COLUMN IF NOT EXISTS require_ud_demographic3_ind char(1);
ALTER TABLE enterprise_prefs ADD COLUMN IF NOT EXISTS ud_demographic4 varchar;
ALTER TABLE enterprise_prefs ADD COLUMN IF NOT EXISTS require_ud_demographic4_ind char(1);
ALTER TABLE enterprise_prefs ADD COLUMN IF NOT EXISTS enterprise_patient_alert_ind char(1);
ALTER TABLE enterprise_prefs ADD COLUMN IF NOT EXISTS compress_image_ind char(1);
ALTER TABLE enterprise_prefs ADD COLUMN IF NOT EXISTS uds_field_ind char(1);
ALTER TABLE enterprise_prefs ADD COLUMN IF NOT EXISTS intrf_reorder_charges_ind char(1);
ALTER TABLE enterprise_prefs ADD COLUMN IF NOT EXISTS req_homeless_uds_ind char(1);
ALTER TABLE enterprise_prefs ADD COLUMN IF NOT EXISTS req_mig_wrkr_uds_ind char(1);
ALTER TABLE enterprise_prefs ADD COLUMN IF NOT EXISTS req_lang_bar_uds_ind char(1);
ALTER TABLE enterprise_prefs ADD COLUMN IF NOT EXISTS req_prim_cov_uds_ind char(1);
ALTER TABLE enterprise_prefs ADD COLUMN IF NOT EXISTS rvu_adj_tot_desc varchar;
ALTER TABLE enterprise_prefs ADD COLUMN IF NOT EXISTS rvu_adj_tot_ind char(1);
ALTER TABLE enterprise_prefs ADD COLUMN IF NOT EXISTS location_mstr_caption varchar;
ALTER TABLE enterprise_prefs ADD COLUMN IF NOT EXISTS ics_chart_alert_ind char(1);
ALTER TABLE enterprise_prefs ADD COLUMN IF NOT EXISTS ics_max_scanning_services integer;
ALTER TABLE enterprise_prefs ADD COLUMN IF NOT EXISTS enterprise_chart_ind char(1);
ALTER TABLE enterprise_prefs ADD COLUMN IF NOT EXISTS enterprise_chart_default_ind char(1);
ALTER TABLE enterprise_prefs ADD COLUMN IF NOT EXISTS rvu5 varchar;
ALTER TABLE enterprise_prefs ADD COLUMN IF NOT EXISTS rvu6 varchar;
ALTER TABLE enterprise_prefs ADD COLUMN IF NOT EXISTS rvu7 varchar;
ALTER TABLE enterprise_prefs ADD COLUMN IF NOT EXISTS rvu8 varchar;
ALTER TABLE enterprise_prefs ADD COLUMN IF NOT EXISTS max_ocr_documents numeric(19,2);
ALTER TABLE enterprise_prefs ADD COLUMN IF NOT EXISTS lookup_ud_demo_nbr integer;
ALTER TABLE enterprise_prefs ADD COLUMN IF NOT EXISTS ics_max_dpi integer;
ALTER TABLE enterprise_prefs ADD COLUMN IF NOT EXISTS contract_subgrouping1 varchar;
ALTER TABLE enterprise_prefs ADD COLUMN IF NOT EXISTS contract_subgrouping2 varchar;
ALTER TABLE enterprise_prefs ADD COLUMN IF NOT EXISTS req_pub_hsng_pri_care_uds_ind char(1);
ALTER TABLE enterprise_prefs ADD COLUMN IF NOT EXISTS req_school_hlth_ctr_uds_ind char(1);
ALTER TABLE enterprise_prefs ADD COLUMN IF NOT EXISTS multi_co_pay_ind char(1);
ALTER TABLE enterprise_prefs ADD COLUMN IF NOT EXISTS enterprise_pat_bal_alert_ind char(1);
ALTER TABLE enterprise_prefs ADD COLUMN IF NOT EXISTS practice_quick_file_ind char(1);
ALTER TABLE enterprise_prefs ADD COLUMN IF NOT EXISTS ext_edit_payer_id_nbr varchar;
ALTER TABLE enterprise_prefs ADD COLUMN IF NOT EXISTS external_id integer;
ALTER TABLE enterprise_prefs ADD COLUMN IF NOT EXISTS empi_url varchar;
ALTER TABLE enterprise_prefs ADD COLUMN IF NOT EXISTS req_race_ind char(1);
ALTER TABLE enterprise_prefs ADD COLUMN IF NOT EXISTS req_ethnicity_ind char(1);
ALTER TABLE enterprise_prefs ADD COLUMN IF NOT EXISTS req_consent_to_treat_uds_ind char(1);
ALTER TABLE enterprise_prefs ADD COLUMN IF NOT EXISTS req_tribal_affiliation_uds_ind char(1);
ALTER TABLE enterprise_prefs ADD COLUMN IF NOT EXISTS req_blood_quantum_uds_ind char(1);
ALTER TABLE enterprise_prefs ADD COLUMN IF NOT EXISTS req_veteran_status_uds_ind char(1);
ALTER TABLE enterprise_prefs ADD COLUMN IF NOT EXISTS ics_printwatermark_ind char(1);
ALTER TABLE enterprise_prefs ADD COLUMN IF NOT EXISTS ics_watermark_text varchar;
ALTER TABLE enterprise_prefs ADD COLUMN IF NOT EXISTS ics_watermark_orientation integer;
ALTER TABLE enterprise_prefs ADD COLUMN IF NOT EXISTS ics_watermark_fontsize integer;
ALTER TABLE enterprise_prefs ADD COLUMN IF NOT EXISTS reason_code_subgrouping1 varchar;
ALTER TABLE enterprise_prefs ADD COLUMN IF NOT EXISTS reason_code_subgrouping2 varchar;
ALTER TABLE enterprise_prefs ADD COLUMN IF NOT EXISTS batch_groupings_ind char(1);
ALTER TABLE enterprise_prefs ADD COLUMN IF NOT EXISTS req_comm_code_ind char(1);
ALTER TABLE enterprise_prefs ADD COLUMN IF NOT EXISTS sim_rvu1 varchar;
ALTER TABLE enterprise_prefs ADD COLUMN IF NOT EXISTS sim_rvu2 varchar;
ALTER TABLE enterprise_prefs ADD COLUMN IF NOT EXISTS sim_rvu3 varchar;
ALTER TABLE enterprise_prefs ADD COLUMN IF NOT EXISTS sim_rvu4 varchar;
ALTER TABLE enterprise_prefs ADD COLUMN IF NOT EXISTS sim_rvu5 varchar;
ALTER TABLE enterprise_prefs ADD COLUMN IF NOT EXISTS sim_rvu6 varchar;
ALTER TABLE enterprise_prefs ADD COLUMN IF NOT EXISTS sim_rvu7 varchar;
ALTER TABLE enterprise_prefs ADD COLUMN IF NOT EXISTS sim_rvu8 varchar;
ALTER TABLE enterprise_prefs ADD COLUMN IF NOT EXISTS enterprise_allergy_ind char(1);
ALTER TABLE enterprise_prefs ADD COLUMN IF NOT EXISTS enterprise_case_ind char(1);
ALTER TABLE enterprise_prefs ADD COLUMN IF NOT EXISTS req_head_household_ind char(1);
ALTER TABLE enterprise_prefs ADD COLUMN IF NOT EXISTS req_ihs_el_sts_uds_ind char(1);
ALTER TABLE enterprise_prefs ADD COLUMN IF NOT EXISTS req_trib_class_uds_ind char(1);
ALTER TABLE enterprise_prefs ADD COLUMN IF NOT EXISTS req_decendancy_uds_ind char(1);
ALTER TABLE enterprise_prefs ADD COLUMN IF NOT EXISTS req_fam_info_uds_ind char(1);
ALTER TABLE enterprise_prefs ADD COLUMN IF NOT EXISTS med_sum_ccd_url varchar;
ALTER TABLE enterprise_prefs ADD COLUMN IF NOT EXISTS ud_demo11 varchar;
ALTER TABLE enterprise_prefs ADD COLUMN IF NOT EXISTS ud_demo12 varchar;
ALTER TABLE enterprise_prefs ADD COLUMN IF NOT EXISTS ud_demo13 varchar;
ALTER TABLE enterprise_prefs ADD COLUMN IF NOT EXISTS ud_demo14 varchar;
ALTER TABLE enterprise_prefs ADD COLUMN IF NOT EXISTS require_ud_demo11_ind char(1);
ALTER TABLE enterprise_prefs ADD COLUMN IF NOT EXISTS require_ud_demo12_ind char(1);
ALTER TABLE enterprise_prefs ADD COLUMN IF NOT EXISTS require_ud_demo13_ind char(1);
ALTER TABLE enterprise_prefs ADD COLUMN IF NOT EXISTS require_ud_demo14_ind char(1);
ALTER TABLE enterprise_prefs ADD COLUMN IF NOT EXISTS ethnicity_show_general_ind char(1);
ALTER TABLE enterprise_prefs ADD COLUMN IF NOT EXISTS ethnicity_show_uds_ind char(1);
ALTER TABLE enterprise_prefs ADD COLUMN IF NOT EXISTS race_show_general_ind char(1);
ALTER TABLE enterprise_prefs ADD COLUMN IF NOT EXISTS race_show_uds_ind char(1);
ALTER TABLE enterprise_prefs ADD COLUMN IF NOT EXISTS require_ud_demo11_chart_ind char(1);
ALTER TABLE enterprise_prefs ADD COLUMN IF NOT EXISTS require_ud_demo12_chart_ind char(1);
ALTER TABLE enterprise_prefs ADD COLUMN IF NOT EXISTS require_ud_demo13_chart_ind char(1);
ALTER TABLE enterprise_prefs ADD COLUMN IF NOT EXISTS require_ud_demo14_chart_ind char(1);
ALTER TABLE enterprise_prefs ADD COLUMN IF NOT EXISTS allow_demoex_edit_ind char(1);
ALTER TABLE enterprise_prefs ADD COLUMN IF NOT EXISTS adv_sim_mode_ind char(1);
ALTER TABLE enterprise_prefs ADD COLUMN IF NOT EXISTS pricing_region_selfpay_lib_id uuid;
ALTER TABLE enterprise_prefs ADD COLUMN IF NOT EXISTS pricing_region_lib_id uuid;
ALTER TABLE enterprise_prefs ADD COLUMN IF NOT EXISTS req_eff_loc_pricing_reg_ind char(1);
ALTER TABLE enterprise_prefs ADD COLUMN IF NOT EXISTS def_lib_if_sim_not_found_ind char(1);
ALTER TABLE enterprise_prefs ADD COLUMN IF NOT EXISTS def_lib_if_sim_not_found_alert varchar;
ALTER TABLE enterprise_prefs ADD COLUMN IF NOT EXISTS row_timestamp bytea;

-- The payer and price exceptions that pricing looks up (036's ProviderPracticePayerDataAccess, SimExceptionDataAccess).
CREATE TABLE IF NOT EXISTS provider_practice_payers (
    provider_id                  uuid,
    practice_id                  varchar,
    location_id                  uuid,
    payer_id                     uuid,
    eff_date                     timestamp,
    exp_date                     timestamp,
    group_id                     uuid,
    provider_nbr                 varchar,
    referring_nbr                varchar,
    address_line_1               varchar,
    address_line_2               varchar,
    city                         varchar,
    state                        varchar,
    zip                          varchar,
    country_id                   uuid,
    county_id                    uuid,
    name_org                     varchar,
    provider_site_id             varchar,
    superbill_body_image_id      uuid,
    opt_claim_value_1            varchar,
    opt_claim_value_2            varchar,
    service_item_lib_id          uuid,
    sim_exception_id             uuid,
    contract_id                  uuid,
    contract_exception_id        uuid,
    prov_loc_cd                  varchar,
    clia_nbr                     varchar,
    suspended_eff_date           varchar(8),
    taxonomy_id                  uuid,
    default_payer_ind            char(1),
    default_location_ind         char(1),
    submitter_group_id           uuid,
    create_timestamp             timestamp,
    created_by                   integer,
    modify_timestamp             timestamp,
    modified_by                  integer,
    supervise_exception_ind      char(1),
    enable_rta_ind               char(1),
    bill_ssn_ind                 char(1)
    ,row_timestamp                bytea
);
CREATE TABLE IF NOT EXISTS sim_exception_detail (
    sim_exception_id             uuid,
    service_item_lib_id          uuid,
    sim_exception_detail_id      uuid,
    amt                          numeric(19,2),
    fac_amt                      numeric(19,2),
    place_of_service             varchar,
    modifier_1                   varchar,
    modifier_2                   varchar,
    revenue_code                 varchar
);
CREATE TABLE IF NOT EXISTS sim_exception (
    sim_exception_id             uuid,
    service_item_lib_id          uuid,
    delete_ind                   char(1) DEFAULT 'N'
);

-- The payer's columns that 036's PayerMasterDataAccess selects (the tax step of the recalculation reads the payer).
ALTER TABLE payer_mstr ADD COLUMN IF NOT EXISTS plan_name varchar;
ALTER TABLE payer_mstr ADD COLUMN IF NOT EXISTS country_id uuid;
ALTER TABLE payer_mstr ADD COLUMN IF NOT EXISTS county_id uuid;
ALTER TABLE payer_mstr ADD COLUMN IF NOT EXISTS claim_type varchar;
ALTER TABLE payer_mstr ADD COLUMN IF NOT EXISTS group_nbr varchar;
ALTER TABLE payer_mstr ADD COLUMN IF NOT EXISTS group_name varchar;
ALTER TABLE payer_mstr ADD COLUMN IF NOT EXISTS payer_nbr varchar;
ALTER TABLE payer_mstr ADD COLUMN IF NOT EXISTS notify_ind varchar;
ALTER TABLE payer_mstr ADD COLUMN IF NOT EXISTS precert_ind varchar;
ALTER TABLE payer_mstr ADD COLUMN IF NOT EXISTS verify_ind varchar;
ALTER TABLE payer_mstr ADD COLUMN IF NOT EXISTS financial_class uuid;
ALTER TABLE payer_mstr ADD COLUMN IF NOT EXISTS ins_type varchar;
ALTER TABLE payer_mstr ADD COLUMN IF NOT EXISTS plan_nbr varchar;
ALTER TABLE payer_mstr ADD COLUMN IF NOT EXISTS sig_source varchar;
ALTER TABLE payer_mstr ADD COLUMN IF NOT EXISTS medigap_id_nbr varchar;
ALTER TABLE payer_mstr ADD COLUMN IF NOT EXISTS bc_plan_code varchar;
ALTER TABLE payer_mstr ADD COLUMN IF NOT EXISTS copay_ind varchar;
ALTER TABLE payer_mstr ADD COLUMN IF NOT EXISTS crossover_ind varchar;
ALTER TABLE payer_mstr ADD COLUMN IF NOT EXISTS ins_location varchar;
ALTER TABLE payer_mstr ADD COLUMN IF NOT EXISTS medipass_ind varchar;
ALTER TABLE payer_mstr ADD COLUMN IF NOT EXISTS kenpak_ind varchar;
ALTER TABLE payer_mstr ADD COLUMN IF NOT EXISTS payer_id_nbr varchar;
ALTER TABLE payer_mstr ADD COLUMN IF NOT EXISTS kenpak_maid varchar;
ALTER TABLE payer_mstr ADD COLUMN IF NOT EXISTS refer_auth_req varchar;
ALTER TABLE payer_mstr ADD COLUMN IF NOT EXISTS refer_form_format varchar;
ALTER TABLE payer_mstr ADD COLUMN IF NOT EXISTS lab_fac_used varchar;
ALTER TABLE payer_mstr ADD COLUMN IF NOT EXISTS rad_fac_used varchar;
ALTER TABLE payer_mstr ADD COLUMN IF NOT EXISTS diag_code_used varchar;
ALTER TABLE payer_mstr ADD COLUMN IF NOT EXISTS dflt_accept_assgn varchar;
ALTER TABLE payer_mstr ADD COLUMN IF NOT EXISTS default_deductible numeric(19,2);
ALTER TABLE payer_mstr ADD COLUMN IF NOT EXISTS plan_type varchar;
ALTER TABLE payer_mstr ADD COLUMN IF NOT EXISTS no_edit_ind varchar;
ALTER TABLE payer_mstr ADD COLUMN IF NOT EXISTS external_id varchar;
ALTER TABLE payer_mstr ADD COLUMN IF NOT EXISTS email_address varchar;
ALTER TABLE payer_mstr ADD COLUMN IF NOT EXISTS disp_override_pol_nbr_ind varchar;
ALTER TABLE payer_mstr ADD COLUMN IF NOT EXISTS copay_percent_ind varchar;
ALTER TABLE payer_mstr ADD COLUMN IF NOT EXISTS claim_sub_type varchar;
ALTER TABLE payer_mstr ADD COLUMN IF NOT EXISTS activate_tos_edit_ind varchar;
ALTER TABLE payer_mstr ADD COLUMN IF NOT EXISTS max_claim_charges integer;
ALTER TABLE payer_mstr ADD COLUMN IF NOT EXISTS gabetterhealth_ind varchar;
ALTER TABLE payer_mstr ADD COLUMN IF NOT EXISTS require_policy_nbr_ind varchar;
ALTER TABLE payer_mstr ADD COLUMN IF NOT EXISTS policy_nbr_format_id uuid;
ALTER TABLE payer_mstr ADD COLUMN IF NOT EXISTS require_group_nbr_ind varchar;
ALTER TABLE payer_mstr ADD COLUMN IF NOT EXISTS group_nbr_format_id uuid;
ALTER TABLE payer_mstr ADD COLUMN IF NOT EXISTS policy_nbr_edit_off_ind varchar;
ALTER TABLE payer_mstr ADD COLUMN IF NOT EXISTS grp_nbr_edit_off_ind varchar;
ALTER TABLE payer_mstr ADD COLUMN IF NOT EXISTS patientfirst_claim_type_ind varchar;
ALTER TABLE payer_mstr ADD COLUMN IF NOT EXISTS nyhcra_exempt_ind varchar;
ALTER TABLE payer_mstr ADD COLUMN IF NOT EXISTS nonoverride_payer_name_ind varchar;
ALTER TABLE payer_mstr ADD COLUMN IF NOT EXISTS health_partners_ind varchar;
ALTER TABLE payer_mstr ADD COLUMN IF NOT EXISTS bluechoiceoption_ind varchar;
ALTER TABLE payer_mstr ADD COLUMN IF NOT EXISTS disable_super_bill_ind varchar;
ALTER TABLE payer_mstr ADD COLUMN IF NOT EXISTS medica_ind varchar;
ALTER TABLE payer_mstr ADD COLUMN IF NOT EXISTS provider_sec_ref_qual varchar;
ALTER TABLE payer_mstr ADD COLUMN IF NOT EXISTS dental_ind varchar;
ALTER TABLE payer_mstr ADD COLUMN IF NOT EXISTS national_plan_id varchar;
ALTER TABLE payer_mstr ADD COLUMN IF NOT EXISTS alt_payer_name varchar;
ALTER TABLE payer_mstr ADD COLUMN IF NOT EXISTS alt_address_line_1 varchar;
ALTER TABLE payer_mstr ADD COLUMN IF NOT EXISTS alt_address_line_2 varchar;
ALTER TABLE payer_mstr ADD COLUMN IF NOT EXISTS alt_city varchar;
ALTER TABLE payer_mstr ADD COLUMN IF NOT EXISTS alt_state varchar;
ALTER TABLE payer_mstr ADD COLUMN IF NOT EXISTS alt_zip varchar;
ALTER TABLE payer_mstr ADD COLUMN IF NOT EXISTS alt_country_id uuid;
ALTER TABLE payer_mstr ADD COLUMN IF NOT EXISTS alt_county_id uuid;
ALTER TABLE payer_mstr ADD COLUMN IF NOT EXISTS alt_payer_nbr varchar;
ALTER TABLE payer_mstr ADD COLUMN IF NOT EXISTS alt_req_both_payments_ind varchar;
ALTER TABLE payer_mstr ADD COLUMN IF NOT EXISTS alt_payer_ind varchar;
ALTER TABLE payer_mstr ADD COLUMN IF NOT EXISTS alt_payer_id_nbr varchar;
ALTER TABLE payer_mstr ADD COLUMN IF NOT EXISTS payer_subgrouping1_id uuid;
ALTER TABLE payer_mstr ADD COLUMN IF NOT EXISTS payer_subgrouping2_id uuid;
ALTER TABLE payer_mstr ADD COLUMN IF NOT EXISTS payer_web_site varchar;
ALTER TABLE payer_mstr ADD COLUMN IF NOT EXISTS payer_alias_name varchar;
ALTER TABLE payer_mstr ADD COLUMN IF NOT EXISTS display_ppp_loc_cd_ind varchar;
ALTER TABLE payer_mstr ADD COLUMN IF NOT EXISTS pat_ctrl_nbr_digits integer;
ALTER TABLE payer_mstr ADD COLUMN IF NOT EXISTS medicare_a_ind varchar;
ALTER TABLE payer_mstr ADD COLUMN IF NOT EXISTS messa_option_ind varchar;
ALTER TABLE payer_mstr ADD COLUMN IF NOT EXISTS formulary_provider varchar;
ALTER TABLE payer_mstr ADD COLUMN IF NOT EXISTS legacy_copay_tos_1 varchar;
ALTER TABLE payer_mstr ADD COLUMN IF NOT EXISTS legacy_copay_1 varchar;
ALTER TABLE payer_mstr ADD COLUMN IF NOT EXISTS legacy_copay_tos_2 varchar;
ALTER TABLE payer_mstr ADD COLUMN IF NOT EXISTS legacy_copay_2 varchar;
ALTER TABLE payer_mstr ADD COLUMN IF NOT EXISTS med_payer_group_id uuid;
ALTER TABLE payer_mstr ADD COLUMN IF NOT EXISTS alert_msg varchar;
ALTER TABLE payer_mstr ADD COLUMN IF NOT EXISTS note varchar;
ALTER TABLE payer_mstr ADD COLUMN IF NOT EXISTS created_by integer;
ALTER TABLE payer_mstr ADD COLUMN IF NOT EXISTS modified_by integer;
ALTER TABLE payer_mstr ADD COLUMN IF NOT EXISTS create_timestamp timestamp;
ALTER TABLE payer_mstr ADD COLUMN IF NOT EXISTS modify_timestamp timestamp;
ALTER TABLE payer_mstr ADD COLUMN IF NOT EXISTS row_timestamp bytea;
ALTER TABLE payer_mstr ADD COLUMN IF NOT EXISTS anes_round_cd varchar;
ALTER TABLE payer_mstr ADD COLUMN IF NOT EXISTS supp_zero_claims_ind varchar;
ALTER TABLE payer_mstr ADD COLUMN IF NOT EXISTS claims_never_bundle_ind varchar;
ALTER TABLE payer_mstr ADD COLUMN IF NOT EXISTS disable_diag_break_ind varchar;
ALTER TABLE payer_mstr ADD COLUMN IF NOT EXISTS default_resub_code varchar;
ALTER TABLE payer_mstr ADD COLUMN IF NOT EXISTS anes_minutes_per_unit varchar;
ALTER TABLE payer_mstr ADD COLUMN IF NOT EXISTS ndc_coding_elec_ind varchar;
ALTER TABLE payer_mstr ADD COLUMN IF NOT EXISTS pur_svc_elec_ind varchar;
ALTER TABLE payer_mstr ADD COLUMN IF NOT EXISTS enable_npi_code varchar;
ALTER TABLE payer_mstr ADD COLUMN IF NOT EXISTS require_case_mgmt_ind varchar;
ALTER TABLE payer_mstr ADD COLUMN IF NOT EXISTS pat_pol_nbr_req_ind varchar;
ALTER TABLE payer_mstr ADD COLUMN IF NOT EXISTS pcp_2310a_elec_ind varchar;
ALTER TABLE payer_mstr ADD COLUMN IF NOT EXISTS tpl_code varchar;
ALTER TABLE payer_mstr ADD COLUMN IF NOT EXISTS country_code_ind varchar;
ALTER TABLE payer_mstr ADD COLUMN IF NOT EXISTS ext_edit_payer_id_nbr varchar;
ALTER TABLE payer_mstr ADD COLUMN IF NOT EXISTS kidmed_ind varchar;
ALTER TABLE payer_mstr ADD COLUMN IF NOT EXISTS group_taxonomy_ind varchar;
ALTER TABLE payer_mstr ADD COLUMN IF NOT EXISTS amt_2300_code varchar;
ALTER TABLE payer_mstr ADD COLUMN IF NOT EXISTS cas_2300_code varchar;
ALTER TABLE payer_mstr ADD COLUMN IF NOT EXISTS cn1_2300_ind varchar;
ALTER TABLE payer_mstr ADD COLUMN IF NOT EXISTS cob_popup_ind varchar;
ALTER TABLE payer_mstr ADD COLUMN IF NOT EXISTS pat_resp_amt_ind varchar;
ALTER TABLE payer_mstr ADD COLUMN IF NOT EXISTS alt_edit_payer_id_nbr varchar;
ALTER TABLE payer_mstr ADD COLUMN IF NOT EXISTS suppress_rendering_code varchar;
ALTER TABLE payer_mstr ADD COLUMN IF NOT EXISTS def_release_of_info varchar;
ALTER TABLE payer_mstr ADD COLUMN IF NOT EXISTS tax_rate_line_item_ind varchar;
ALTER TABLE payer_mstr ADD COLUMN IF NOT EXISTS enable_ndc_elec_ind varchar;
ALTER TABLE payer_mstr ADD COLUMN IF NOT EXISTS populate_2410ctp_ind varchar;
ALTER TABLE payer_mstr ADD COLUMN IF NOT EXISTS sliding_fee_ins_ind varchar;
ALTER TABLE payer_mstr ADD COLUMN IF NOT EXISTS payer_rta_id_nbr varchar;
ALTER TABLE payer_mstr ADD COLUMN IF NOT EXISTS suppress_serv_fac_code varchar;
ALTER TABLE payer_mstr ADD COLUMN IF NOT EXISTS suppress_ref_prov_ind varchar;
ALTER TABLE payer_mstr ADD COLUMN IF NOT EXISTS suppress_2320_amt_b6_ind_old varchar;
ALTER TABLE payer_mstr ADD COLUMN IF NOT EXISTS suppress_2320_amt_aae_ind_old varchar;
ALTER TABLE payer_mstr ADD COLUMN IF NOT EXISTS suppress_2430_loop_ind varchar;
ALTER TABLE payer_mstr ADD COLUMN IF NOT EXISTS claim_cas_ind varchar;
ALTER TABLE payer_mstr ADD COLUMN IF NOT EXISTS claim_adj_date_ind varchar;
ALTER TABLE payer_mstr ADD COLUMN IF NOT EXISTS cpt_on_revcode_rollup_ind varchar;
ALTER TABLE payer_mstr ADD COLUMN IF NOT EXISTS enable_2300_cn1_group_ind varchar;
ALTER TABLE payer_mstr ADD COLUMN IF NOT EXISTS enable_clia_elec_ind varchar;
ALTER TABLE payer_mstr ADD COLUMN IF NOT EXISTS msp_payer_id_nbr varchar;
ALTER TABLE payer_mstr ADD COLUMN IF NOT EXISTS msp_payer_id_ind varchar;
ALTER TABLE payer_mstr ADD COLUMN IF NOT EXISTS ndc_claim_break_ind varchar;
ALTER TABLE payer_mstr ADD COLUMN IF NOT EXISTS default_rx_nbr_ind varchar;
ALTER TABLE payer_mstr ADD COLUMN IF NOT EXISTS elig_ref_support_ind varchar;
ALTER TABLE payer_mstr ADD COLUMN IF NOT EXISTS hsno_ind varchar;
ALTER TABLE payer_mstr ADD COLUMN IF NOT EXISTS enable_2300_ref_mrn_ind varchar;
ALTER TABLE payer_mstr ADD COLUMN IF NOT EXISTS diag_code_num_code varchar;
ALTER TABLE payer_mstr ADD COLUMN IF NOT EXISTS elec_sub_ssn_ind varchar;
ALTER TABLE payer_mstr ADD COLUMN IF NOT EXISTS elec_pat_as_sub_ind varchar;
ALTER TABLE payer_mstr ADD COLUMN IF NOT EXISTS copy_prim_resub_ind varchar;
ALTER TABLE payer_mstr ADD COLUMN IF NOT EXISTS elec_dental_diags_ind varchar;
ALTER TABLE payer_mstr ADD COLUMN IF NOT EXISTS populate_icn_nbr_ind varchar;
ALTER TABLE payer_mstr ADD COLUMN IF NOT EXISTS pricing_region_lib_id uuid;
ALTER TABLE payer_mstr ADD COLUMN IF NOT EXISTS pop2330_pri_tpl_ind varchar;
ALTER TABLE payer_mstr ADD COLUMN IF NOT EXISTS tax_exempt_ind varchar;
ALTER TABLE payer_mstr ADD COLUMN IF NOT EXISTS pop2430_pri_tpl_ind varchar;
ALTER TABLE payer_mstr ADD COLUMN IF NOT EXISTS include_tax_charges_claims_ind varchar;

-- The location's pricing settings (036's LocationMasterDataAccess; its county name from mstr_lists, db/370).
ALTER TABLE location_mstr ADD COLUMN IF NOT EXISTS service_item_lib_id uuid;
ALTER TABLE location_mstr ADD COLUMN IF NOT EXISTS sim_exception_id uuid;
ALTER TABLE location_mstr ADD COLUMN IF NOT EXISTS county_id uuid;
ALTER TABLE location_mstr ADD COLUMN IF NOT EXISTS tax_rate_library_id uuid;

-- The practice's tax settings (036's PracticeTaxesDataAccess); a practice without a row has taxes off.
CREATE TABLE IF NOT EXISTS practice_tax (
    practice_id                  varchar(4),
    enable_tx_charges_ind        char(1),
    tax_rate_library_id          uuid,
    tx_exmpt_ind                 char(1),
    tx_exmpt_lib_id              uuid,
    apply_tx_rx_status_ind       char(1),
    apply_tx_by_line_ind         char(1),
    summarize_tx_by_line_ind     char(1),
    rollup_tx_on_corresp_ind     char(1),
    rollup_caption               varchar,
    hide_tx_charges_claims_ind   char(1),
    use_master_tx_file_ind       char(1)
);

-- The recalculation's report: its entries (036's FinancialTransactionResultDataAccess) and the logging levels that
-- decide whether its debug and trace entries are kept (SysInfoDataAccess.GetLoggingLevels).
ALTER TABLE sys_info ADD COLUMN IF NOT EXISTS fin_trans_log_debug char(1);
ALTER TABLE sys_info ADD COLUMN IF NOT EXISTS fin_trans_log_trace char(1);
CREATE TABLE IF NOT EXISTS financial_trans_result (
    ft_result_id      uuid PRIMARY KEY,
    code              varchar(10),
    message_result    varchar(1000),
    practice_id       varchar(4),
    source_id         uuid,
    source_type       char(1),
    charge_id         uuid,
    trans_detail_id   uuid,
    create_timestamp  timestamp,
    created_by        integer,
    modify_timestamp  timestamp,
    modified_by       integer,
    seq_number        integer,
    session_id        uuid,
    category          varchar(30),
    service_item_id   varchar(30)
);
