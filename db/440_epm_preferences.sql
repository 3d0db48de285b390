-- Preferences (200): the user, enterprise and appointment preference screens' rows, in their plainest form (the
-- columns that the screens read and write). epm_user_pref exists (db/380); its other columns are added here.
ALTER TABLE epm_user_pref ADD COLUMN IF NOT EXISTS ac_rpt_main_title varchar(255);
ALTER TABLE epm_user_pref ADD COLUMN IF NOT EXISTS ac_show_date_ind char(1);
ALTER TABLE epm_user_pref ADD COLUMN IF NOT EXISTS ac_show_prac_title_ind char(1);
ALTER TABLE epm_user_pref ADD COLUMN IF NOT EXISTS ac_show_rpt_type_ind char(1);
ALTER TABLE epm_user_pref ADD COLUMN IF NOT EXISTS ac_show_target_enc_info_ind char(1);
ALTER TABLE epm_user_pref ADD COLUMN IF NOT EXISTS acct_lookup_limit integer;
ALTER TABLE epm_user_pref ADD COLUMN IF NOT EXISTS active_batch_first_ind char(1);
ALTER TABLE epm_user_pref ADD COLUMN IF NOT EXISTS advisor_change_practice_ind char(1);
ALTER TABLE epm_user_pref ADD COLUMN IF NOT EXISTS advisor_logon_ind char(1);
ALTER TABLE epm_user_pref ADD COLUMN IF NOT EXISTS alerts_showcontinuous_ind char(1);
ALTER TABLE epm_user_pref ADD COLUMN IF NOT EXISTS annotation_color varchar(255);
ALTER TABLE epm_user_pref ADD COLUMN IF NOT EXISTS annotation_font varchar(255);
ALTER TABLE epm_user_pref ADD COLUMN IF NOT EXISTS annotation_font_size integer;
ALTER TABLE epm_user_pref ADD COLUMN IF NOT EXISTS appt_lookup_limit integer;
ALTER TABLE epm_user_pref ADD COLUMN IF NOT EXISTS auto_post_scan_ind char(1);
ALTER TABLE epm_user_pref ADD COLUMN IF NOT EXISTS batch_lookup_limit integer;
ALTER TABLE epm_user_pref ADD COLUMN IF NOT EXISTS cache_ics_doc_types_ind char(1);
ALTER TABLE epm_user_pref ADD COLUMN IF NOT EXISTS cache_patient_data_ind char(1);
ALTER TABLE epm_user_pref ADD COLUMN IF NOT EXISTS cache_ud_data_ind char(1);
ALTER TABLE epm_user_pref ADD COLUMN IF NOT EXISTS claim_lookup_limit integer;
ALTER TABLE epm_user_pref ADD COLUMN IF NOT EXISTS def_dx_category_ind char(1);
ALTER TABLE epm_user_pref ADD COLUMN IF NOT EXISTS def_note_editor varchar(255);
ALTER TABLE epm_user_pref ADD COLUMN IF NOT EXISTS default_doc_type_id varchar(36);
ALTER TABLE epm_user_pref ADD COLUMN IF NOT EXISTS default_print_annotations_ind char(1);
ALTER TABLE epm_user_pref ADD COLUMN IF NOT EXISTS default_print_notes_ind char(1);
ALTER TABLE epm_user_pref ADD COLUMN IF NOT EXISTS default_task_group_id varchar(36);
ALTER TABLE epm_user_pref ADD COLUMN IF NOT EXISTS default_task_user_id varchar(36);
ALTER TABLE epm_user_pref ADD COLUMN IF NOT EXISTS default_today_for_task_ind char(1);
ALTER TABLE epm_user_pref ADD COLUMN IF NOT EXISTS default_todo_category_id varchar(36);
ALTER TABLE epm_user_pref ADD COLUMN IF NOT EXISTS default_watermark_text varchar(255);
ALTER TABLE epm_user_pref ADD COLUMN IF NOT EXISTS default_watermark_text_ind char(1);
ALTER TABLE epm_user_pref ADD COLUMN IF NOT EXISTS disable_annotation_save_ind char(1);
ALTER TABLE epm_user_pref ADD COLUMN IF NOT EXISTS disable_auto_batch_secure_ind char(1);
ALTER TABLE epm_user_pref ADD COLUMN IF NOT EXISTS disable_signature_warning_ind char(1);
ALTER TABLE epm_user_pref ADD COLUMN IF NOT EXISTS display_claim_img_ind char(1);
ALTER TABLE epm_user_pref ADD COLUMN IF NOT EXISTS elig_lookup_limit integer;
ALTER TABLE epm_user_pref ADD COLUMN IF NOT EXISTS enc_display varchar(255);
ALTER TABLE epm_user_pref ADD COLUMN IF NOT EXISTS enc_lookup_limit integer;
ALTER TABLE epm_user_pref ADD COLUMN IF NOT EXISTS eob_redact_normal_ind char(1);
ALTER TABLE epm_user_pref ADD COLUMN IF NOT EXISTS expand_results_ind char(1);
ALTER TABLE epm_user_pref ADD COLUMN IF NOT EXISTS fee_ticket_options_ind char(1);
ALTER TABLE epm_user_pref ADD COLUMN IF NOT EXISTS fee_ticket_preview_ind char(1);
ALTER TABLE epm_user_pref ADD COLUMN IF NOT EXISTS icd_category_id varchar(36);
ALTER TABLE epm_user_pref ADD COLUMN IF NOT EXISTS ics_emr_template_id varchar(36);
ALTER TABLE epm_user_pref ADD COLUMN IF NOT EXISTS ics_new_search_ind char(1);
ALTER TABLE epm_user_pref ADD COLUMN IF NOT EXISTS ics_signature_color varchar(255);
ALTER TABLE epm_user_pref ADD COLUMN IF NOT EXISTS ics_signature_font varchar(255);
ALTER TABLE epm_user_pref ADD COLUMN IF NOT EXISTS ics_signature_font_size integer;
ALTER TABLE epm_user_pref ADD COLUMN IF NOT EXISTS letters_lookup_limit integer;
ALTER TABLE epm_user_pref ADD COLUMN IF NOT EXISTS lkup_crsr_start_fld varchar(255);
ALTER TABLE epm_user_pref ADD COLUMN IF NOT EXISTS mail_default_outlook_ind char(1);
ALTER TABLE epm_user_pref ADD COLUMN IF NOT EXISTS mapi_logon_ind char(1);
ALTER TABLE epm_user_pref ADD COLUMN IF NOT EXISTS multiple_viewer_ind char(1);
ALTER TABLE epm_user_pref ADD COLUMN IF NOT EXISTS pad_mrn_barcode_ind char(1);
ALTER TABLE epm_user_pref ADD COLUMN IF NOT EXISTS payer_lookup_limit integer;
ALTER TABLE epm_user_pref ADD COLUMN IF NOT EXISTS phonetic_search_ind char(1);
ALTER TABLE epm_user_pref ADD COLUMN IF NOT EXISTS preview_image_ind char(1);
ALTER TABLE epm_user_pref ADD COLUMN IF NOT EXISTS print_page_notes_ind char(1);
ALTER TABLE epm_user_pref ADD COLUMN IF NOT EXISTS quick_index_id varchar(36);
ALTER TABLE epm_user_pref ADD COLUMN IF NOT EXISTS retain_doctype_on_clear_ind char(1);
ALTER TABLE epm_user_pref ADD COLUMN IF NOT EXISTS searchlist_refresh_ind char(1);
ALTER TABLE epm_user_pref ADD COLUMN IF NOT EXISTS session_settings_ind char(1);
ALTER TABLE epm_user_pref ADD COLUMN IF NOT EXISTS show_my_batches_ind char(1);
ALTER TABLE epm_user_pref ADD COLUMN IF NOT EXISTS single_click_signature_ind char(1);
ALTER TABLE epm_user_pref ADD COLUMN IF NOT EXISTS single_patient_barcoding_ind char(1);
ALTER TABLE epm_user_pref ADD COLUMN IF NOT EXISTS spool_each_page_ind char(1);
ALTER TABLE epm_user_pref ADD COLUMN IF NOT EXISTS suspend_app_sync_ind char(1);
ALTER TABLE epm_user_pref ADD COLUMN IF NOT EXISTS suspend_epm_emr_sync_ind char(1);
ALTER TABLE epm_user_pref ADD COLUMN IF NOT EXISTS tasks_forecolor varchar(255);
ALTER TABLE epm_user_pref ADD COLUMN IF NOT EXISTS tasks_refresh_worklog_ind char(1);
ALTER TABLE epm_user_pref ADD COLUMN IF NOT EXISTS tasks_sort_col varchar(255);
ALTER TABLE epm_user_pref ADD COLUMN IF NOT EXISTS tasks_sort_order varchar(255);
ALTER TABLE epm_user_pref ADD COLUMN IF NOT EXISTS toolbar_annotation_1 varchar(255);
ALTER TABLE epm_user_pref ADD COLUMN IF NOT EXISTS toolbar_annotation_2 varchar(255);
ALTER TABLE epm_user_pref ADD COLUMN IF NOT EXISTS toolbar_background varchar(255);
ALTER TABLE epm_user_pref ADD COLUMN IF NOT EXISTS toolbar_captions_ind char(1);
ALTER TABLE epm_user_pref ADD COLUMN IF NOT EXISTS toolbar_small_ind char(1);
ALTER TABLE epm_user_pref ADD COLUMN IF NOT EXISTS toolbar_tooltips_ind char(1);
ALTER TABLE epm_user_pref ADD COLUMN IF NOT EXISTS use_barcode_ind char(1);
ALTER TABLE epm_user_pref ADD COLUMN IF NOT EXISTS use_default_rendering_prov_id varchar(36);
ALTER TABLE epm_user_pref ADD COLUMN IF NOT EXISTS use_default_rendering_prov_ind char(1);
ALTER TABLE epm_user_pref ADD COLUMN IF NOT EXISTS use_windows_printer_only_ind char(1);
ALTER TABLE epm_user_pref ADD COLUMN IF NOT EXISTS user_merchant_id varchar(36);
ALTER TABLE epm_user_pref ADD COLUMN IF NOT EXISTS user_non_swipe_mid varchar(255);
ALTER TABLE epm_user_pref ADD COLUMN IF NOT EXISTS user_regkey_id varchar(36);
ALTER TABLE epm_user_pref ADD COLUMN IF NOT EXISTS user_store_id varchar(36);
ALTER TABLE epm_user_pref ADD COLUMN IF NOT EXISTS user_swipe_mid varchar(255);
ALTER TABLE epm_user_pref ADD COLUMN IF NOT EXISTS user_terminal_id varchar(36);
ALTER TABLE epm_user_pref ADD COLUMN IF NOT EXISTS viewer_fit_to_value varchar(255);
ALTER TABLE epm_user_pref ADD COLUMN IF NOT EXISTS waitlist_lookup_limit integer;
ALTER TABLE epm_user_pref ADD COLUMN IF NOT EXISTS worklog_lookup_limit integer;
ALTER TABLE epm_user_pref ADD COLUMN IF NOT EXISTS created_by integer;
ALTER TABLE epm_user_pref ADD COLUMN IF NOT EXISTS create_timestamp timestamp;
ALTER TABLE epm_user_pref ADD COLUMN IF NOT EXISTS modified_by integer;
ALTER TABLE epm_user_pref ADD COLUMN IF NOT EXISTS modify_timestamp timestamp;
ALTER TABLE epm_user_pref ADD COLUMN IF NOT EXISTS row_timestamp timestamp DEFAULT now();

-- The work-list manager's columns a user shows.
CREATE TABLE IF NOT EXISTS user_wl_mgr_display_prefs (
    user_id                      integer NOT NULL,
    user_pref_id                 varchar(36),
    acct_bal_display_ind         char(1),
    appt_date_display_ind        char(1),
    cob1_bal_display_ind         char(1),
    cob2_bal_display_ind         char(1),
    cob3_bal_display_ind         char(1),
    enc_ins_bal_display_ind      char(1),
    enc_pat_pay_display_ind      char(1),
    enc_bal_display_ind          char(1),
    financial_class_display_ind  char(1),
    location_display_ind         char(1),
    primary_payer_display_ind    char(1),
    referring_display_ind        char(1),
    rendering_display_ind        char(1),
    created_by                   integer,
    create_timestamp             timestamp,
    modified_by                  integer,
    modify_timestamp             timestamp,
    row_timestamp                timestamp DEFAULT now()
);

ALTER TABLE practice_misc ADD COLUMN IF NOT EXISTS cc_vendor_id varchar(36);

-- Lists the user preferences screen fills: diagnosis categories, quick indexes (and the practice's master files),
-- task work groups, templates, document types, task categories, auto-flow sequences.
CREATE TABLE IF NOT EXISTS icd_category_mstr (
    icd_category_id  varchar(36) NOT NULL,
    description      varchar(100),
    delete_ind       char(1) DEFAULT 'N'
);
CREATE TABLE IF NOT EXISTS quick_index_mstr (
    quick_index_id   varchar(36) NOT NULL,
    description      varchar(100),
    delete_ind       char(1) DEFAULT 'N'
);
CREATE TABLE IF NOT EXISTS practice_mstr_files (
    practice_id      varchar(4) NOT NULL,
    mstr_file_id     varchar(36) NOT NULL,
    mstr_file_type   varchar(30)
);
CREATE TABLE IF NOT EXISTS task_workgroup_mstr (
    workgroup_id     varchar(36) NOT NULL,
    practice_id      varchar(4),
    workgroup_name   varchar(100),
    delete_ind       char(1) DEFAULT 'N'
);
CREATE TABLE IF NOT EXISTS templates (
    template_id      varchar(36) NOT NULL,
    template_name    varchar(100),
    template_type    varchar(30)
);
CREATE TABLE IF NOT EXISTS doc_type_mstr (
    doc_type_id      varchar(36) NOT NULL,
    description      varchar(100),
    delete_ind       char(1) DEFAULT 'N'
);
ALTER TABLE todo_categ_list ADD COLUMN IF NOT EXISTS delete_ind char(1) DEFAULT 'N';
CREATE TABLE IF NOT EXISTS autoflow_sequences (
    autoflow_seq_id  varchar(36) NOT NULL,
    description      varchar(100),
    delete_ind       char(1) DEFAULT 'N'
);
CREATE TABLE IF NOT EXISTS user_autoflow_preferences (
    user_id          integer NOT NULL,
    autoflow_seq_id  varchar(36),
    location_id      varchar(36),
    user_pref_id     varchar(36),
    autoflow_mode    integer,
    created_by       integer,
    create_timestamp timestamp,
    modified_by      integer,
    modify_timestamp timestamp
);

-- The advisor (dashboard) groups a user shows, and the metrics that need a permission.
CREATE TABLE IF NOT EXISTS advisor_groups (
    group_id         integer NOT NULL,
    group_desc       varchar(100),
    display_row      integer,
    display_column   integer
);
CREATE TABLE IF NOT EXISTS advisor_metrics (
    group_id         integer,
    perm_pos         integer
);
CREATE TABLE IF NOT EXISTS advisor_range_groups (
    group_id         integer,
    range_group_id   integer
);
CREATE TABLE IF NOT EXISTS advisor_user_views (
    practice_id      varchar(4),
    user_id          integer,
    group_id         integer,
    display_row      integer,
    display_column   integer,
    user_pref_id     varchar(36),
    created_by       integer,
    create_timestamp timestamp,
    modified_by      integer,
    modify_timestamp timestamp
);

-- Named default user preference sets, and a user's custom image charts.
CREATE TABLE IF NOT EXISTS default_user_prefs (
    practice_id      varchar(4),
    user_pref_id     varchar(36) NOT NULL,
    description      varchar(100),
    delete_ind       char(1) DEFAULT 'N',
    pref_type        integer,
    created_by       integer,
    create_timestamp timestamp,
    modified_by      integer,
    modify_timestamp timestamp
);
CREATE TABLE IF NOT EXISTS ics_custom_chart (
    custom_chart_id  varchar(36) NOT NULL,
    description      varchar(100),
    user_id          integer,
    user_pref_id     varchar(36),
    seq_nbr          integer
);

ALTER TABLE enterprise_prefs ADD COLUMN IF NOT EXISTS cc_vendor_1_name varchar(60);
ALTER TABLE enterprise_prefs ADD COLUMN IF NOT EXISTS cc_vendor_2_name varchar(60);

-- 170's master-list cache (RefreshMasterLists) reads these columns of every cached list row.
ALTER TABLE mstr_lists ADD COLUMN IF NOT EXISTS delete_ind char(1) DEFAULT 'N';
ALTER TABLE mstr_lists ADD COLUMN IF NOT EXISTS practice_id varchar(4);
ALTER TABLE mstr_lists ADD COLUMN IF NOT EXISTS enterprise_id varchar(5);
ALTER TABLE mstr_lists ADD COLUMN IF NOT EXISTS cache_ind char(1) DEFAULT 'Y';

-- Enterprise preferences (frmEnterprisePrefs): the enterprise's settings row and the lists the screen fills.
ALTER TABLE enterprise_prefs ADD COLUMN IF NOT EXISTS cc_process_ind char(1);
ALTER TABLE enterprise_prefs ADD COLUMN IF NOT EXISTS defined_pricing1_name varchar(255);
ALTER TABLE enterprise_prefs ADD COLUMN IF NOT EXISTS defined_pricing2_name varchar(255);
ALTER TABLE enterprise_prefs ADD COLUMN IF NOT EXISTS trans_batch_category_ind char(1);
ALTER TABLE enterprise_prefs ADD COLUMN IF NOT EXISTS trans_batch_category varchar(255);
ALTER TABLE enterprise_prefs ADD COLUMN IF NOT EXISTS ics_remotescan_clientonly varchar(255);
ALTER TABLE enterprise_prefs ADD COLUMN IF NOT EXISTS task_subgrouping1 varchar(255);
ALTER TABLE enterprise_prefs ADD COLUMN IF NOT EXISTS task_subgrouping2 varchar(255);
ALTER TABLE enterprise_prefs ADD COLUMN IF NOT EXISTS diagnosis_subgrouping1 varchar(255);
ALTER TABLE enterprise_prefs ADD COLUMN IF NOT EXISTS diagnosis_subgrouping2 varchar(255);
ALTER TABLE enterprise_prefs ADD COLUMN IF NOT EXISTS imm_query_service_url varchar(255);
ALTER TABLE enterprise_prefs ADD COLUMN IF NOT EXISTS national_provider_id varchar(36);
ALTER TABLE enterprise_prefs ADD COLUMN IF NOT EXISTS ud_vendor_match1 varchar(255);
ALTER TABLE enterprise_prefs ADD COLUMN IF NOT EXISTS ud_vendor_match2 varchar(255);
ALTER TABLE enterprise_prefs ADD COLUMN IF NOT EXISTS ud_vendor_match3 varchar(255);
ALTER TABLE enterprise_prefs ADD COLUMN IF NOT EXISTS ud_vendor_match4 varchar(255);
ALTER TABLE enterprise_prefs ADD COLUMN IF NOT EXISTS ud_vendor_match5 varchar(255);
ALTER TABLE enterprise_prefs ADD COLUMN IF NOT EXISTS ud_vendor_match6 varchar(255);
ALTER TABLE enterprise_prefs ADD COLUMN IF NOT EXISTS ud_vendor_match7 varchar(255);
ALTER TABLE enterprise_prefs ADD COLUMN IF NOT EXISTS ud_vendor_match8 varchar(255);
ALTER TABLE enterprise_prefs ADD COLUMN IF NOT EXISTS ud_vendor_match9 varchar(255);
ALTER TABLE enterprise_prefs ADD COLUMN IF NOT EXISTS ud_vendor_match10 varchar(255);
ALTER TABLE external_system_ent ADD COLUMN IF NOT EXISTS default_content_generator varchar(255);
ALTER TABLE external_system_ent ADD COLUMN IF NOT EXISTS mpi_preferred_ind char(1);
ALTER TABLE external_system_ent ADD COLUMN IF NOT EXISTS mpi_ind char(1);
ALTER TABLE external_system_ent ADD COLUMN IF NOT EXISTS export_preferred_ind char(1);
ALTER TABLE external_system_ent ADD COLUMN IF NOT EXISTS export_ind char(1);
ALTER TABLE external_system_ent ADD COLUMN IF NOT EXISTS import_ind char(1);
ALTER TABLE library_mstr ADD COLUMN IF NOT EXISTS library_type varchar(2);
ALTER TABLE enterprise_prefs ADD COLUMN IF NOT EXISTS birth_mothers_name_ind char(1);
ALTER TABLE enterprise_prefs ADD COLUMN IF NOT EXISTS ud_ins1 varchar(255);
ALTER TABLE enterprise_prefs ADD COLUMN IF NOT EXISTS ud_ins2 varchar(255);

-- Text columns that other files declare without a length: 170's DBSetMaxLengths reads each column's size as a Short
-- (the length of the screen's edit box), which an unbounded column overflows.
ALTER TABLE enterprise_prefs ALTER COLUMN external_id_description TYPE varchar(255);
ALTER TABLE enterprise_prefs ALTER COLUMN provider_subgrouping1 TYPE varchar(255);
ALTER TABLE enterprise_prefs ALTER COLUMN provider_subgrouping2 TYPE varchar(255);
ALTER TABLE enterprise_prefs ALTER COLUMN stored_proc_path TYPE varchar(255);
ALTER TABLE enterprise_prefs ALTER COLUMN ud_demo1 TYPE varchar(255);
ALTER TABLE enterprise_prefs ALTER COLUMN ud_demo2 TYPE varchar(255);
ALTER TABLE enterprise_prefs ALTER COLUMN ud_demo3 TYPE varchar(255);
ALTER TABLE enterprise_prefs ALTER COLUMN ud_demo4 TYPE varchar(255);
ALTER TABLE enterprise_prefs ALTER COLUMN rvu1 TYPE varchar(255);
ALTER TABLE enterprise_prefs ALTER COLUMN rvu2 TYPE varchar(255);
ALTER TABLE enterprise_prefs ALTER COLUMN rvu3 TYPE varchar(255);
ALTER TABLE enterprise_prefs ALTER COLUMN rvu4 TYPE varchar(255);
ALTER TABLE enterprise_prefs ALTER COLUMN stored_proc_display TYPE varchar(255);
ALTER TABLE enterprise_prefs ALTER COLUMN tax_id_nbr TYPE varchar(255);
ALTER TABLE enterprise_prefs ALTER COLUMN location_subgrouping1 TYPE varchar(255);
ALTER TABLE enterprise_prefs ALTER COLUMN location_subgrouping2 TYPE varchar(255);
ALTER TABLE enterprise_prefs ALTER COLUMN self_pay_description TYPE varchar(255);
ALTER TABLE enterprise_prefs ALTER COLUMN med_rec_nbr_sp TYPE varchar(255);
ALTER TABLE enterprise_prefs ALTER COLUMN payer_subgrouping1 TYPE varchar(255);
ALTER TABLE enterprise_prefs ALTER COLUMN payer_subgrouping2 TYPE varchar(255);
ALTER TABLE enterprise_prefs ALTER COLUMN ics_impersonate_user TYPE varchar(255);
ALTER TABLE enterprise_prefs ALTER COLUMN ics_impersonate_domain TYPE varchar(255);
ALTER TABLE enterprise_prefs ALTER COLUMN ics_impersonate_password TYPE varchar(255);
ALTER TABLE enterprise_prefs ALTER COLUMN ics_storage_path TYPE varchar(255);
ALTER TABLE enterprise_prefs ALTER COLUMN ud_demo5 TYPE varchar(255);
ALTER TABLE enterprise_prefs ALTER COLUMN ud_demo6 TYPE varchar(255);
ALTER TABLE enterprise_prefs ALTER COLUMN ud_demo7 TYPE varchar(255);
ALTER TABLE enterprise_prefs ALTER COLUMN ud_demo8 TYPE varchar(255);
ALTER TABLE enterprise_prefs ALTER COLUMN ud_demo9 TYPE varchar(255);
ALTER TABLE enterprise_prefs ALTER COLUMN ud_demo10 TYPE varchar(255);
ALTER TABLE enterprise_prefs ALTER COLUMN ud_demographic1 TYPE varchar(255);
ALTER TABLE enterprise_prefs ALTER COLUMN ud_demographic2 TYPE varchar(255);
ALTER TABLE enterprise_prefs ALTER COLUMN ud_demographic3 TYPE varchar(255);
ALTER TABLE enterprise_prefs ALTER COLUMN ud_demographic4 TYPE varchar(255);
ALTER TABLE enterprise_prefs ALTER COLUMN rvu_adj_tot_desc TYPE varchar(255);
ALTER TABLE enterprise_prefs ALTER COLUMN location_mstr_caption TYPE varchar(255);
ALTER TABLE enterprise_prefs ALTER COLUMN rvu5 TYPE varchar(255);
ALTER TABLE enterprise_prefs ALTER COLUMN rvu6 TYPE varchar(255);
ALTER TABLE enterprise_prefs ALTER COLUMN rvu7 TYPE varchar(255);
ALTER TABLE enterprise_prefs ALTER COLUMN rvu8 TYPE varchar(255);
ALTER TABLE enterprise_prefs ALTER COLUMN contract_subgrouping1 TYPE varchar(255);
ALTER TABLE enterprise_prefs ALTER COLUMN contract_subgrouping2 TYPE varchar(255);
ALTER TABLE enterprise_prefs ALTER COLUMN ext_edit_payer_id_nbr TYPE varchar(255);
ALTER TABLE enterprise_prefs ALTER COLUMN empi_url TYPE varchar(255);
ALTER TABLE enterprise_prefs ALTER COLUMN ics_watermark_text TYPE varchar(255);
ALTER TABLE enterprise_prefs ALTER COLUMN reason_code_subgrouping1 TYPE varchar(255);
ALTER TABLE enterprise_prefs ALTER COLUMN reason_code_subgrouping2 TYPE varchar(255);
ALTER TABLE enterprise_prefs ALTER COLUMN sim_rvu1 TYPE varchar(255);
ALTER TABLE enterprise_prefs ALTER COLUMN sim_rvu2 TYPE varchar(255);
ALTER TABLE enterprise_prefs ALTER COLUMN sim_rvu3 TYPE varchar(255);
ALTER TABLE enterprise_prefs ALTER COLUMN sim_rvu4 TYPE varchar(255);
ALTER TABLE enterprise_prefs ALTER COLUMN sim_rvu5 TYPE varchar(255);
ALTER TABLE enterprise_prefs ALTER COLUMN sim_rvu6 TYPE varchar(255);
ALTER TABLE enterprise_prefs ALTER COLUMN sim_rvu7 TYPE varchar(255);
ALTER TABLE enterprise_prefs ALTER COLUMN sim_rvu8 TYPE varchar(255);
ALTER TABLE enterprise_prefs ALTER COLUMN med_sum_ccd_url TYPE varchar(255);
ALTER TABLE enterprise_prefs ALTER COLUMN ud_demo11 TYPE varchar(255);
ALTER TABLE enterprise_prefs ALTER COLUMN ud_demo12 TYPE varchar(255);
ALTER TABLE enterprise_prefs ALTER COLUMN ud_demo13 TYPE varchar(255);
ALTER TABLE enterprise_prefs ALTER COLUMN ud_demo14 TYPE varchar(255);
ALTER TABLE enterprise_prefs ALTER COLUMN def_lib_if_sim_not_found_alert TYPE varchar(255);

-- Appointment preferences (frmApptPref): a user's scheduling settings and the day view's fields.
CREATE TABLE IF NOT EXISTS as_prefs (
    practice_id                  varchar(4),
    user_id                      integer,
    user_pref_id                 varchar(36),
    as_def_appt_status           varchar(10),
    as_update_minutes            numeric(12,2),
    as_resources_per_screen      numeric(12,2),
    as_start_time                varchar(10),
    as_start_tab                 varchar(10),
    as_def_resources_ind         char(1),
    as_show_cat_events_ind       char(1),
    as_def_multiview_id          varchar(36),
    as_category_tooltips_ind     char(1),
    as_def_appt_lookup_interval  varchar(10),
    as_appointment_conf_ind      char(1),
    as_kept_appts_ind            char(1),
    as_resources_first_ind       char(1),
    as_disp_chains_first_ind     char(1),
    as_appt_quick_book_ind       char(1),
    as_checked_out_appts_ind     char(1),
    as_def_searchahead_appts     numeric(12,2),
    as_mo_ind                    char(1),
    as_tu_ind                    char(1),
    as_we_ind                    char(1),
    as_th_ind                    char(1),
    as_fr_ind                    char(1),
    as_sa_ind                    char(1),
    as_su_ind                    char(1),
    as_np_ind                    char(1),
    as_nearest_location          numeric(12,2),
    as_preferred_resources_ind   char(1),
    as_preferred_events_ind      char(1),
    as_event_chains_ind          char(1),
    as_default_distance_ind      char(1),
    as_def_end_time_interval     varchar(10),
    as_susp_apt_srch_frm_wl_ind  char(1),
    as_dis_res_int_multi_ind     char(1),
    as_appt_link_resched_ind     char(1),
    as_disp_wkflow_sts_clr_ind   char(1),
    as_disp_event_color_ind      char(1),
    as_refresh_lookup_ind        char(1),
    created_by                   integer,
    create_timestamp             timestamp,
    modified_by                  integer,
    modify_timestamp             timestamp,
    row_timestamp                timestamp DEFAULT now()
);
CREATE TABLE IF NOT EXISTS sched_user_daily (
    user_id                      integer,
    user_pref_id                 varchar(36),
    day_field_id                 varchar(36),
    seq_nbr                      integer
);
-- The scheduling lists that the appointment preferences and the resource listing (219) offer (resources and
-- classifications), and the user's picks among them.
CREATE TABLE IF NOT EXISTS resources (
    practice_id varchar(4) NOT NULL,
    resource_id uuid NOT NULL,
    description varchar(30),
    resource_type varchar(12),
    details varchar(255),
    phys_id uuid,
    user_id integer,
    interval integer,
    delete_ind char(1) DEFAULT 'N',
    row_timestamp timestamp DEFAULT now(),
    PRIMARY KEY (practice_id, resource_id)
);
CREATE TABLE IF NOT EXISTS classifications (
    practice_id varchar(4),
    class_id uuid NOT NULL PRIMARY KEY,
    description varchar(30)
);
CREATE TABLE IF NOT EXISTS events (
    practice_id      varchar(4) NOT NULL,
    event_id         uuid NOT NULL,
    event            varchar(40),
    delete_ind       char(1) DEFAULT 'N',
    row_timestamp    timestamp DEFAULT now()
);
CREATE TABLE IF NOT EXISTS event_chains (
    practice_id      varchar(4) NOT NULL,
    event_chain_id   uuid NOT NULL
);
ALTER TABLE event_chains ADD COLUMN IF NOT EXISTS description varchar(40);
CREATE TABLE IF NOT EXISTS user_resource_defaults (
    practice_id      varchar(4),
    user_id          integer,
    source_id        uuid,
    source_type      char(1),
    user_pref_id     varchar(36)
);
CREATE TABLE IF NOT EXISTS user_resource_preferences (
    practice_id      varchar(4),
    user_id          integer,
    resource_id      uuid,
    seq_nbr          integer,
    user_pref_id     varchar(36)
);
CREATE TABLE IF NOT EXISTS user_events_preferences (
    practice_id      varchar(4),
    user_id          integer,
    event_id         uuid,
    seq_nbr          integer,
    user_pref_id     varchar(36)
);
CREATE TABLE IF NOT EXISTS user_event_chains_prefs (
    practice_id      varchar(4),
    user_id          integer,
    event_chain_id   uuid,
    seq_nbr          integer,
    user_pref_id     varchar(36)
);
CREATE TABLE IF NOT EXISTS sched_user_resources (
    practice_id      varchar(4),
    user_id          integer,
    resource_id      uuid,
    seq_nbr          integer,
    column_width     integer,
    multiview_id     varchar(36),
    user_pref_id     varchar(36)
);
CREATE TABLE IF NOT EXISTS as_tooltip_prefs (
    practice_id           varchar(4),
    user_id               integer,
    user_pref_id          varchar(36),
    preference_order      varchar(400),
    display_tooltip_delay integer
);
