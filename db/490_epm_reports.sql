-- Reports: the tables and columns that the report statements read and the files before this one lack,
-- in their plainest form.

-- 219's event listing (modEvent): an event's short name, duration, details and successor, its locations, its default
-- resources, its service items and their groups.
ALTER TABLE events ADD COLUMN IF NOT EXISTS event_short varchar(3);
ALTER TABLE events ADD COLUMN IF NOT EXISTS duration int;
ALTER TABLE events ADD COLUMN IF NOT EXISTS details varchar(255);
ALTER TABLE events ADD COLUMN IF NOT EXISTS suc_event_id uuid;
CREATE TABLE IF NOT EXISTS event_locations (
    practice_id varchar(4) NOT NULL,
    event_id uuid NOT NULL,
    location_id uuid NOT NULL
);
CREATE TABLE IF NOT EXISTS event_resource_members (
    practice_id varchar(4) NOT NULL,
    event_id uuid NOT NULL,
    resource_id uuid NOT NULL
);
CREATE TABLE IF NOT EXISTS event_sim_members (
    practice_id varchar(4) NOT NULL,
    event_id uuid NOT NULL,
    service_item_lib_id uuid,
    service_item_id varchar(12)
);
CREATE TABLE IF NOT EXISTS sim_groups (
    service_item_lib_id uuid,
    service_item_group_name varchar(12),
    description varchar(80)
);

-- 219's wait list listing (modWaitlist): the wait list entries and the person's user-defined demographics.
CREATE TABLE IF NOT EXISTS appointment_waitlist (
    practice_id varchar(4) NOT NULL,
    waitlist_id uuid NOT NULL,
    person_id uuid,
    interim_appt_id uuid,
    final_appt_id uuid,
    task_id varchar(36),
    event_id uuid,
    locations_text varchar(2000),
    resource_id uuid,
    class_id uuid,
    begindate varchar(8),
    enddate varchar(8),
    begintime varchar(4),
    endtime varchar(4),
    duration int,
    status varchar(1),
    mo_ind varchar(1),
    tu_ind varchar(1),
    we_ind varchar(1),
    th_ind varchar(1),
    fr_ind varchar(1),
    sa_ind varchar(1),
    su_ind varchar(1),
    delete_ind varchar(1),
    high_priority_ind varchar(1),
    created_by int,
    create_timestamp timestamp,
    modified_by int,
    modify_timestamp timestamp
);
ALTER TABLE person ADD COLUMN IF NOT EXISTS county_id uuid;
ALTER TABLE person ADD COLUMN IF NOT EXISTS contact_seq varchar(10);
CREATE TABLE IF NOT EXISTS person_ud (
    person_id uuid NOT NULL,
    ud_demo1_id uuid, ud_demo2_id uuid, ud_demo3_id uuid, ud_demo4_id uuid, ud_demo5_id uuid, ud_demo6_id uuid,
    ud_demo7_id uuid, ud_demo8_id uuid, ud_demo9_id uuid, ud_demo10_id uuid, ud_demo11_id uuid, ud_demo12_id uuid,
    ud_demo13_id uuid, ud_demo14_id uuid
);
ALTER TABLE person ADD COLUMN IF NOT EXISTS email_ind varchar(1);
ALTER TABLE person ADD COLUMN IF NOT EXISTS phone_ind varchar(1);
ALTER TABLE person ADD COLUMN IF NOT EXISTS portal_ind varchar(1);
ALTER TABLE person ADD COLUMN IF NOT EXISTS sms_ind varchar(1);
ALTER TABLE person ADD COLUMN IF NOT EXISTS voice_ind varchar(1);
ALTER TABLE person ADD COLUMN IF NOT EXISTS optout_ind varchar(1);

-- T-SQL's STUFF(text, start, length, insert): the text with length characters from start replaced (NULL when start
-- lies outside the text), as the wait list listing's notification preferences call it.
CREATE OR REPLACE FUNCTION stuff(text, integer, integer, text) RETURNS text LANGUAGE sql IMMUTABLE AS
    'SELECT CASE WHEN $2 < 1 OR $2 > length($1) + 1 OR $3 < 0 THEN NULL ELSE overlay($1 placing coalesce($4, '''') from $2 for $3) END';

-- 029's remittance profiles listing (modRemitProfile): a remittance profile library's settings.
CREATE TABLE IF NOT EXISTS remittance_profile_mstr (
    remittance_profile_lib_id uuid NOT NULL,
    memorized_report_id uuid,
    trans_desc_batch_ind varchar(1),
    trans_desc_icn_ind varchar(1),
    trans_use_check_date_ind varchar(1),
    on_the_fly_ind varchar(1),
    force_credit_ind varchar(1),
    process_sec_adj_ind varchar(1),
    use_cas_ind varchar(1),
    match_remaining_bal_ind varchar(1),
    match_units_ind varchar(1),
    match_modifiers_ind varchar(1),
    match_amount_ind varchar(1),
    value_code_ind varchar(1),
    not_post_neg_adj_ind varchar(1),
    override_xover_ind varchar(1),
    policy_nbr_ind varchar(1),
    enc_pmt_code varchar(2),
    group_co_code uuid,
    group_cr_code uuid,
    group_oa_code uuid,
    group_pi_code uuid,
    interest_report_ind varchar(1),
    interest_enc_nbr varchar(20),
    interest_enc_trans_id uuid,
    secure_batches_ind varchar(1),
    claim_adj_dist_code varchar(2),
    create_eob_ind varchar(1),
    batch_desc_payer_ind varchar(1),
    batch_desc_check_ind varchar(1),
    post_zero_pmt_code varchar(2),
    not_post_neg_pmt_ind varchar(1),
    current_practice_only_ind varchar(1),
    force_enc_dist_ind varchar(1),
    ignore_claim_id_match_ind varchar(1),
    match_cpt4_5_char_ind varchar(1),
    discrepancy_adjustment varchar(2)
);

-- 029's eligibility profiles listing (modEligibilityProfile): an eligibility profile library's request settings.
CREATE TABLE IF NOT EXISTS eligibility_profile_mstr (
    eligibility_profile_lib_id uuid NOT NULL,
    days_in_advance int,
    type_of_service_code varchar(30),
    loop_2100a_nm1_01_code varchar(30),
    loop_2100a_nm1_02_code varchar(30),
    loop_2100a_nm1_03_value varchar(80),
    loop_2100a_nm1_08_code varchar(30),
    loop_2100a_nm1_09_ind varchar(1),
    loop_2100b_nm1_01_code varchar(30),
    loop_2100b_nm1_02_code varchar(30),
    loop_2100b_nm1_03_value varchar(80),
    loop_2100b_nm1_08_code varchar(30),
    loop_2100b_nm1_09_value varchar(80),
    loop_2100b_ref1_01_code varchar(30),
    loop_2100b_ref1_02_value varchar(80),
    loop_2100c_nm1_03_ind varchar(1),
    loop_2100c_nm1_04_ind varchar(1),
    loop_2100c_nm1_08_code varchar(30),
    loop_2100c_nm1_09_ind varchar(1),
    loop_2100c_ref_01_code varchar(30),
    loop_2100c_ref_02_ind varchar(1),
    loop_2100c_prv_01_code varchar(30),
    loop_2100c_prv_02_code varchar(30),
    loop_2100c_prv_03_ind varchar(1),
    loop_2100c_dmg_02_ind varchar(1),
    loop_2100c_dtp_01_code varchar(30),
    loop_2100c_dtp_02_code varchar(30),
    loop_2110c_eq_03_code varchar(30),
    loop_2110c_eq_04_code varchar(30),
    loop_2110c_iii_01_code varchar(30),
    loop_2110c_iii_02_code varchar(30),
    loop_2110c_dtp_01_code varchar(30),
    loop_2110c_dtp_02_code varchar(30),
    loop_2110c_dtp_03_ind varchar(1),
    loop_2100d_ref_01_code varchar(30),
    loop_2100d_ref_02_ind varchar(1),
    loop_2100d_prv_01_code varchar(30),
    loop_2100d_prv_02_code varchar(30),
    loop_2100d_prv_03_ind varchar(1),
    loop_2100d_dtp_01_code varchar(30),
    loop_2100d_dtp_02_code varchar(30),
    loop_2110d_eq_03_code varchar(30),
    loop_2110d_eq_04_code varchar(30),
    loop_2110d_iii_01_code varchar(30),
    loop_2110d_iii_02_code varchar(30),
    loop_2100b_per_04_value varchar(80),
    loop_2100b_per_01_ind varchar(1),
    loop_2100b_per_02_value varchar(80),
    loop_2100b_per_03_code varchar(30),
    loop_2100b_ref2_01_code varchar(30),
    loop_2100b_ref2_02_value varchar(80),
    loop_2100b_ref3_01_code varchar(30),
    loop_2100b_ref3_02_value varchar(80),
    loop_2100b_ref4_01_code varchar(30),
    loop_2100b_ref4_02_value varchar(80),
    loop_2100b_prv_01_code varchar(30),
    loop_2100b_prv_02_ind varchar(1),
    loop_2100b_prv_03_ind varchar(1)
);


-- 029's UB-92 payer/location listing (modUB92PayerLoc): a practice location's UB-92 settings for a payer and the
-- providers linked to them.
ALTER TABLE practice_location_payers ADD COLUMN IF NOT EXISTS ub92_override_prac_nm varchar(1);
ALTER TABLE practice_location_payers ADD COLUMN IF NOT EXISTS ub92_facility_type varchar(2);
ALTER TABLE practice_location_payers ADD COLUMN IF NOT EXISTS ub92_bill_class varchar(2);
ALTER TABLE practice_location_payers ADD COLUMN IF NOT EXISTS ub92_frequency varchar(2);
ALTER TABLE practice_location_payers ADD COLUMN IF NOT EXISTS ub92_loc79_cd varchar(10);
ALTER TABLE practice_location_payers ADD COLUMN IF NOT EXISTS ub92_loc82_cd varchar(10);
ALTER TABLE practice_location_payers ADD COLUMN IF NOT EXISTS ub92_loc83_cd varchar(10);
ALTER TABLE practice_location_payers ADD COLUMN IF NOT EXISTS ub92_loc85_cd varchar(10);
ALTER TABLE practice_location_payers ADD COLUMN IF NOT EXISTS ub92_loc7_ind varchar(1);
ALTER TABLE practice_location_payers ADD COLUMN IF NOT EXISTS ub92_loc17_ind varchar(1);
ALTER TABLE practice_location_payers ADD COLUMN IF NOT EXISTS ub92_box84_ind varchar(1);
ALTER TABLE practice_location_payers ADD COLUMN IF NOT EXISTS ub92_loc43_ind varchar(1);
ALTER TABLE practice_location_payers ADD COLUMN IF NOT EXISTS national_provider_id varchar(10);
ALTER TABLE practice_location_payers ADD COLUMN IF NOT EXISTS taxonomy_id uuid;
ALTER TABLE practice_location_payers ADD COLUMN IF NOT EXISTS referring_prov_cd varchar(1);
ALTER TABLE practice_location_payers ADD COLUMN IF NOT EXISTS created_by int;
ALTER TABLE practice_location_payers ADD COLUMN IF NOT EXISTS create_timestamp timestamp;
ALTER TABLE practice_location_payers ADD COLUMN IF NOT EXISTS modified_by int;
ALTER TABLE practice_location_payers ADD COLUMN IF NOT EXISTS modify_timestamp timestamp;
CREATE TABLE IF NOT EXISTS pract_loc_payers_link (
    practice_id varchar(4) NOT NULL,
    location_id uuid NOT NULL,
    payer_id uuid NOT NULL,
    provider_id uuid,
    created_by int,
    create_timestamp timestamp,
    modified_by int,
    modify_timestamp timestamp
);

-- 043's user listing (modUserList): a user's practice.
ALTER TABLE user_mstr ADD COLUMN IF NOT EXISTS practice_id varchar(4);

-- 043's practice listing (modPractice): a practice's county, numbers and claim practice.
ALTER TABLE practice ADD COLUMN IF NOT EXISTS county_id uuid;
ALTER TABLE practice ADD COLUMN IF NOT EXISTS esend_sender_nbr varchar(20);
ALTER TABLE practice ADD COLUMN IF NOT EXISTS tax_id_nbr varchar(20);
ALTER TABLE practice ADD COLUMN IF NOT EXISTS claim_practice_id varchar(4);
ALTER TABLE practice ADD COLUMN IF NOT EXISTS ext_edit_payer_id_nbr varchar(20);
ALTER TABLE practice ADD COLUMN IF NOT EXISTS dme_national_provider_id varchar(10);

-- 010's memorized report list (frmRptList): the reports that belong to the EMR's designer, which the EPM's list leaves
-- out.
CREATE TABLE IF NOT EXISTS reports_emr (
    practice_id varchar(4),
    report_id uuid NOT NULL,
    parent_report_id uuid
);

-- 022's ICS productivity (filed) report (NGICSProductivityFiledRpt): the station a batch was scanned at, its lock, a
-- document's type and its recognition flag.
ALTER TABLE batch ADD COLUMN IF NOT EXISTS station_id varchar(255);
ALTER TABLE batch ADD COLUMN IF NOT EXISTS locked varchar(1);
ALTER TABLE batch ADD COLUMN IF NOT EXISTS locked_by varchar(255);
ALTER TABLE document ADD COLUMN IF NOT EXISTS doc_type_id uuid;
ALTER TABLE document ADD COLUMN IF NOT EXISTS ocr_ind varchar(1);

-- 022's ICS provider signature report (modProviderSig): a chart document's image as the patient's chart holds it,
-- with its sign-off state and provider.
CREATE TABLE IF NOT EXISTS patient_ics_images (
    practice_id varchar(4) NOT NULL,
    person_id uuid,
    enc_id uuid,
    document_id uuid NOT NULL,
    signoff_status varchar(1),
    source_product_id varchar(10),
    provider_id uuid,
    created_by int,
    create_timestamp timestamp,
    create_timestamp_tz smallint,
    modified_by int
);
ALTER TABLE batch ADD COLUMN IF NOT EXISTS batch_nbr int;

-- 243's collection list (modColFup): whether the payer is contracted.
ALTER TABLE payer_mstr ADD COLUMN IF NOT EXISTS contracted_payer_ind varchar(1);

-- 243's account summary (modAcctSum): the account's statement counter.
ALTER TABLE accounts ADD COLUMN IF NOT EXISTS statement_counter int;

-- 082's downtime patient listing (modDowntime): a patient's status and the reason it changed.
CREATE TABLE IF NOT EXISTS patient_status (
    practice_id varchar(4) NOT NULL,
    person_id uuid NOT NULL,
    patient_status_id uuid,
    patient_status_rsn_chng_id uuid
);

-- T-SQL's MONTH() and DAY() of a date held as text (082's downtime listing reads a birth date's month and day).
CREATE OR REPLACE FUNCTION month(text) RETURNS integer LANGUAGE sql IMMUTABLE STRICT AS 'SELECT extract(month FROM $1::timestamp)::integer';
CREATE OR REPLACE FUNCTION day(text) RETURNS integer LANGUAGE sql IMMUTABLE STRICT AS 'SELECT extract(day FROM $1::timestamp)::integer';

-- 082's bad address report (modBadAddr): the addresses a returned-mail run marked bad.
CREATE TABLE IF NOT EXISTS bad_address (
    practice_id varchar(4),
    acct_nbr numeric(12),
    full_name varchar(100),
    address_line_1 varchar(55),
    address_line_2 varchar(55),
    city varchar(35),
    state varchar(3),
    zip varchar(9),
    message varchar(255),
    run_info varchar(100),
    create_timestamp timestamp,
    created_by int,
    modify_timestamp timestamp,
    modified_by int
);

-- 082's address change report (modAddressChng): the changes of address an address service returned.
CREATE TABLE IF NOT EXISTS address_changes (
    first_name varchar(60),
    middle_name varchar(25),
    last_name varchar(60),
    address_line_1 varchar(55),
    address_line_2 varchar(55),
    city varchar(35),
    state varchar(3),
    zip varchar(9),
    old_address_line_1 varchar(55),
    old_address_line_2 varchar(55),
    old_city varchar(35),
    old_state varchar(3),
    old_zip varchar(9),
    ff_address varchar(55),
    ff_city varchar(35),
    ff_state varchar(3),
    ff_zip varchar(9),
    effective_date varchar(8),
    type_code varchar(10),
    info_code varchar(10),
    client_acct_number varchar(20),
    client_file_name varchar(100),
    client_facility_code varchar(20),
    record_remit_name varchar(100),
    action_code varchar(10),
    run_info varchar(100),
    action_message varchar(255),
    practice_id varchar(4),
    person_nbr varchar(12),
    multiple_charts_ind varchar(1),
    create_timestamp timestamp,
    created_by int,
    modify_timestamp timestamp,
    modified_by int,
    person_id uuid
);

-- 082's person employer and person payer listings (modPersonEmployer, modPersonPayer): a person's association.
CREATE TABLE IF NOT EXISTS person_association_xref (
    person_id uuid NOT NULL,
    association_id uuid NOT NULL
);

-- 082's alerts report (NGEPMAlerts): who made and changed an alert.
ALTER TABLE patient_alerts ADD COLUMN IF NOT EXISTS created_by int;
ALTER TABLE patient_alerts ADD COLUMN IF NOT EXISTS modified_by int;
ALTER TABLE patient_alerts ADD COLUMN IF NOT EXISTS modify_timestamp timestamp;

-- 082's data integrity report (modDataIntegNonHist): the payer of a claim.
ALTER TABLE claims ADD COLUMN IF NOT EXISTS person_payer_id uuid;

-- 082's eligibility/referral report (modEligRef): a transaction's results text.
ALTER TABLE elig_ref_transactions ADD COLUMN IF NOT EXISTS results text;

-- 219's wait list listing (modWaitlist): the comments beside a person's day phone and e-mail address.
ALTER TABLE person ADD COLUMN IF NOT EXISTS day_phone_comment varchar(60);
ALTER TABLE person ADD COLUMN IF NOT EXISTS email_address_comment varchar(60);

-- 029's UB-92 payer/location listing (modUB92PayerLoc): a location's subgroupings and the taxonomy codes a payer's
-- location settings name.
ALTER TABLE location_mstr ADD COLUMN IF NOT EXISTS location_subgrouping1_id uuid;
ALTER TABLE location_mstr ADD COLUMN IF NOT EXISTS location_subgrouping2_id uuid;
CREATE TABLE IF NOT EXISTS taxonomy_mstr (
    taxonomy_id uuid NOT NULL,
    taxonomy_code varchar(10),
    taxonomy_desc varchar(140)
);

-- 243's collection list (modCollectionList) and the listings that copy a person's UDS demographics: the person's
-- UDS, ethnicity, community and dental provider fields, typed as the reports' work tables take them.
ALTER TABLE person ADD COLUMN IF NOT EXISTS community_code_id uuid;
ALTER TABLE person ADD COLUMN IF NOT EXISTS ethnicity_id uuid;
ALTER TABLE person ADD COLUMN IF NOT EXISTS primary_dental_prov_id uuid;
ALTER TABLE person ADD COLUMN IF NOT EXISTS uds_blood_quantum_id uuid;
ALTER TABLE person ADD COLUMN IF NOT EXISTS uds_consent_to_treat_date varchar(8);
ALTER TABLE person ADD COLUMN IF NOT EXISTS uds_consent_to_treat_ind varchar(1);
ALTER TABLE person ADD COLUMN IF NOT EXISTS uds_decendancy_id uuid;
ALTER TABLE person ADD COLUMN IF NOT EXISTS uds_homeless_status_id uuid;
ALTER TABLE person ADD COLUMN IF NOT EXISTS uds_ihs_elig_status_id uuid;
ALTER TABLE person ADD COLUMN IF NOT EXISTS uds_language_barrier_id uuid;
ALTER TABLE person ADD COLUMN IF NOT EXISTS uds_migrant_worker_status_id uuid;
ALTER TABLE person ADD COLUMN IF NOT EXISTS uds_primary_med_coverage_id uuid;
ALTER TABLE person ADD COLUMN IF NOT EXISTS uds_pub_hsng_pri_care_id uuid;
ALTER TABLE person ADD COLUMN IF NOT EXISTS uds_school_hlth_ctr_id uuid;
ALTER TABLE person ADD COLUMN IF NOT EXISTS uds_tribal_affiliation_id uuid;
ALTER TABLE person ADD COLUMN IF NOT EXISTS uds_tribal_class_id uuid;
ALTER TABLE person ADD COLUMN IF NOT EXISTS uds_veteran_status varchar(1);

-- 243's account summary (modAcctSum): an account's statement, letter and invoice settings and dates, its site and who
-- made and changed it; an account budget's last letter and total.
ALTER TABLE accounts ADD COLUMN IF NOT EXISTS print_stmt_ind varchar(1);
ALTER TABLE accounts ADD COLUMN IF NOT EXISTS print_invoice_ind varchar(1);
ALTER TABLE accounts ADD COLUMN IF NOT EXISTS last_stmt_date varchar(8);
ALTER TABLE accounts ADD COLUMN IF NOT EXISTS last_letter_date varchar(8);
ALTER TABLE accounts ADD COLUMN IF NOT EXISTS last_invoice_date varchar(8);
ALTER TABLE accounts ADD COLUMN IF NOT EXISTS next_stmt_date varchar(8);
ALTER TABLE accounts ADD COLUMN IF NOT EXISTS next_invoice_date varchar(8);
ALTER TABLE accounts ADD COLUMN IF NOT EXISTS last_self_pay_date varchar(8);
ALTER TABLE accounts ADD COLUMN IF NOT EXISTS force_stmt_ind varchar(1);
ALTER TABLE accounts ADD COLUMN IF NOT EXISTS suppress_dunning_msg_ind varchar(1);
ALTER TABLE accounts ADD COLUMN IF NOT EXISTS last_print_stmt_date varchar(8);
ALTER TABLE accounts ADD COLUMN IF NOT EXISTS site_id varchar(3);
ALTER TABLE accounts ADD COLUMN IF NOT EXISTS created_by int;
ALTER TABLE accounts ADD COLUMN IF NOT EXISTS create_timestamp timestamp;
ALTER TABLE accounts ADD COLUMN IF NOT EXISTS modified_by int;
ALTER TABLE accounts ADD COLUMN IF NOT EXISTS modify_timestamp timestamp;
ALTER TABLE accounts_budget ADD COLUMN IF NOT EXISTS budget_last_letter_date varchar(8);
ALTER TABLE accounts_budget ADD COLUMN IF NOT EXISTS budget_total_amt numeric(19,2);

-- 082's referral and authorization listings (modReferrals, modAuthorizations): the case an appointment belongs to and
-- an authorized procedure range's maximum amount.
ALTER TABLE appointments ADD COLUMN IF NOT EXISTS casemgt_case_id uuid;
ALTER TABLE auth_cpt4 ADD COLUMN IF NOT EXISTS max_amt numeric(19,2);

-- The practice's Advisor inclusion of patient-responsible COBs (267's mmAdvPatientRespCodeInd, practice_misc's
-- adv_patient_resp_code) is a flag the EPM reads as a Boolean (243's encounters listing): a bit, 0 until set.
ALTER TABLE practice_misc ALTER COLUMN adv_patient_resp_code DROP DEFAULT;
ALTER TABLE practice_misc ALTER COLUMN adv_patient_resp_code TYPE int USING CASE WHEN adv_patient_resp_code::text IN ('Y', '1') THEN 1 ELSE 0 END;
ALTER TABLE practice_misc ALTER COLUMN adv_patient_resp_code SET DEFAULT 0;

-- 082's data maintenance report (modDataIntegNonHist): a claim request's status ('A' accepted); the eligibility and
-- referral transactions' last changer (modEligReferral).
ALTER TABLE claim_requests ADD COLUMN IF NOT EXISTS status varchar(1);
ALTER TABLE elig_ref_transactions ADD COLUMN IF NOT EXISTS modified_by int;

-- 243's collection list (modColFup): the tasks linked to an encounter and a task's expiration date.
CREATE TABLE IF NOT EXISTS task_encounter_xref (
    practice_id varchar(4) NOT NULL,
    task_id varchar(36) NOT NULL,
    person_id uuid,
    encounter_id uuid,
    enc_nbr numeric(12),
    claim_edit_id uuid,
    claim_payer_id uuid,
    rsn_code_resp_payer varchar(1)
);
ALTER TABLE task_mstr ADD COLUMN IF NOT EXISTS expiration_date varchar(8);

-- 082's person employer listing (modPersonEmployer): who linked a person to an employer and when.
ALTER TABLE person_employers ADD COLUMN IF NOT EXISTS created_by int;
ALTER TABLE person_employers ADD COLUMN IF NOT EXISTS create_timestamp timestamp;
ALTER TABLE person_employers ADD COLUMN IF NOT EXISTS modified_by int;
ALTER TABLE person_employers ADD COLUMN IF NOT EXISTS modify_timestamp timestamp;

-- An account's number is a number in the EPM (the reports' work tables take it as numeric and their filters compare it
-- with number ranges; 243's account summary copies it into one): numeric(12), as bad_address holds it.
ALTER TABLE accounts ALTER COLUMN acct_nbr TYPE numeric(12) USING nullif(trim(acct_nbr::text), '')::numeric;

-- 243's account summary (modAcctSum): the tasks linked to an account.
CREATE TABLE IF NOT EXISTS task_account_xref (
    practice_id varchar(4) NOT NULL,
    task_id varchar(36) NOT NULL,
    acct_id uuid
);

-- 243's account summary (modAcctSum): the poverty guideline grid (an income per family size row and category column)
-- and its categories, which a guarantor's family income is placed in.
CREATE TABLE IF NOT EXISTS patient_poverty_detail (
    patient_pov_row int NOT NULL,
    patient_pov_col int NOT NULL,
    patient_pov_data numeric(19,2)
);
CREATE TABLE IF NOT EXISTS patient_poverty_det_cat (
    patient_pov_col int NOT NULL,
    patient_pov_cat varchar(40)
);
