-- EPM insurance maintenance, payers of an encounter, eligibility batches and payments: the tables, columns
-- and procedures that 060's insurance save, 113's payer load, 100's batch eligibility, 178's card sale, 113's
-- account payment batches, 036's transaction read and 200's card processors use, in their plainest form.

-- 060 Insurance: a patient's insurance cards are numbered and described; the payer name of the master row is kept
-- with the patient's insurance.
ALTER TABLE person_payer_ins_cards ADD COLUMN IF NOT EXISTS seq_nbr integer;
ALTER TABLE person_payer_ins_cards ADD COLUMN IF NOT EXISTS description varchar(60);
ALTER TABLE person_payer ADD COLUMN IF NOT EXISTS mstr_payer_name varchar(40);
-- The insurance's eligibility and referral tab lists each request with its response and the user who made it.
ALTER TABLE elig_ref_transactions ADD COLUMN IF NOT EXISTS created_by integer;
ALTER TABLE elig_ref_responses ADD COLUMN IF NOT EXISTS create_timestamp timestamp DEFAULT now();
ALTER TABLE elig_ref_responses ADD COLUMN IF NOT EXISTS payer_name varchar(60);
ALTER TABLE elig_ref_responses ADD COLUMN IF NOT EXISTS rejection_definition varchar(255);
ALTER TABLE elig_ref_responses ADD COLUMN IF NOT EXISTS followup_action varchar(255);
-- Its benefit and financial information tabs list what was noted for the insurance (by the user and encounter),
-- with the billing group (group_mstr) and the services of each benefit.
ALTER TABLE person_payer_benefit_info ADD COLUMN IF NOT EXISTS person_id varchar(36);
ALTER TABLE person_payer_benefit_info ADD COLUMN IF NOT EXISTS payer_id varchar(36);
ALTER TABLE person_payer_benefit_info ADD COLUMN IF NOT EXISTS spoke_with varchar(60);
ALTER TABLE person_payer_benefit_info ADD COLUMN IF NOT EXISTS eligible_for_dos char(1);
ALTER TABLE person_payer_benefit_info ADD COLUMN IF NOT EXISTS pre_auth_req char(1);
ALTER TABLE person_payer_benefit_info ADD COLUMN IF NOT EXISTS pcp_name varchar(60);
ALTER TABLE person_payer_benefit_info ADD COLUMN IF NOT EXISTS patient_restricted_pcp char(1);
ALTER TABLE person_payer_benefit_info ADD COLUMN IF NOT EXISTS medical_group varchar(60);
ALTER TABLE person_payer_benefit_info ADD COLUMN IF NOT EXISTS assigned_hospital varchar(60);
ALTER TABLE person_payer_benefit_info ADD COLUMN IF NOT EXISTS pre_existing_cond char(1);
ALTER TABLE person_payer_benefit_info ADD COLUMN IF NOT EXISTS pre_existing_cover char(1);
ALTER TABLE person_payer_benefit_info ADD COLUMN IF NOT EXISTS benefit_covered char(1);
ALTER TABLE person_payer_benefit_info ADD COLUMN IF NOT EXISTS svcs_covered_diag char(1);
ALTER TABLE person_payer_benefit_info ADD COLUMN IF NOT EXISTS repair_replace_covered char(1);
ALTER TABLE person_payer_benefit_info ADD COLUMN IF NOT EXISTS proc_approval_req char(1);
ALTER TABLE person_payer_benefit_info ADD COLUMN IF NOT EXISTS ins_qn1 varchar(255);
ALTER TABLE person_payer_benefit_info ADD COLUMN IF NOT EXISTS ins_qn2 varchar(255);
ALTER TABLE person_payer_benefit_info ADD COLUMN IF NOT EXISTS notes varchar(255);
ALTER TABLE person_payer_benefit_info ADD COLUMN IF NOT EXISTS create_timestamp timestamp DEFAULT now();
CREATE TABLE IF NOT EXISTS group_mstr (
    group_id     varchar(36) PRIMARY KEY,
    description  varchar(60)
);
CREATE TABLE IF NOT EXISTS person_payer_benefit_cpt4 (
    benefit_info_id          varchar(36),
    service_item_id          varchar(30),
    service_item_library_id  varchar(36)
);
ALTER TABLE person_payer_fin_info ADD COLUMN IF NOT EXISTS person_id varchar(36);
ALTER TABLE person_payer_fin_info ADD COLUMN IF NOT EXISTS payer_id varchar(36);
ALTER TABLE person_payer_fin_info ADD COLUMN IF NOT EXISTS spoke_with varchar(60);
ALTER TABLE person_payer_fin_info ADD COLUMN IF NOT EXISTS verify_date varchar(8);
ALTER TABLE person_payer_fin_info ADD COLUMN IF NOT EXISTS lifetime_benefit_limit_apply char(1);
ALTER TABLE person_payer_fin_info ADD COLUMN IF NOT EXISTS lifetime_benefit_limit numeric(19,2);
ALTER TABLE person_payer_fin_info ADD COLUMN IF NOT EXISTS lifetime_benefit_limit_met numeric(19,2);
ALTER TABLE person_payer_fin_info ADD COLUMN IF NOT EXISTS annual_benefit_limit_apply char(1);
ALTER TABLE person_payer_fin_info ADD COLUMN IF NOT EXISTS annual_benefit_limit numeric(19,2);
ALTER TABLE person_payer_fin_info ADD COLUMN IF NOT EXISTS annual_benefit_limit_met numeric(19,2);
ALTER TABLE person_payer_fin_info ADD COLUMN IF NOT EXISTS deductible_amt numeric(19,2);
ALTER TABLE person_payer_fin_info ADD COLUMN IF NOT EXISTS deductible_amt_met numeric(19,2);
ALTER TABLE person_payer_fin_info ADD COLUMN IF NOT EXISTS percent_of_coverage integer;
ALTER TABLE person_payer_fin_info ADD COLUMN IF NOT EXISTS annual_out_of_pocket_max_apply char(1);
ALTER TABLE person_payer_fin_info ADD COLUMN IF NOT EXISTS annual_out_of_pocket_max numeric(19,2);
ALTER TABLE person_payer_fin_info ADD COLUMN IF NOT EXISTS annual_out_of_pocket_met numeric(19,2);
ALTER TABLE person_payer_fin_info ADD COLUMN IF NOT EXISTS per_of_cov_aft_out_of_poc integer;
ALTER TABLE person_payer_fin_info ADD COLUMN IF NOT EXISTS direct_pay char(1);
ALTER TABLE person_payer_fin_info ADD COLUMN IF NOT EXISTS notes varchar(255);
ALTER TABLE person_payer_fin_info ADD COLUMN IF NOT EXISTS create_timestamp timestamp DEFAULT now();
-- Its interface tab lists the links of the insurance (or of its payer) to external systems' records; a formulary's
-- record is named by its organization.
CREATE TABLE IF NOT EXISTS intrf_person_payer (
    internal_rec_id     varchar(36),
    external_rec_id     varchar(60),
    external_system_id  integer,
    created_by          integer,
    create_timestamp    timestamp DEFAULT now()
);
CREATE TABLE IF NOT EXISTS intrf_payer_mstr (
    internal_rec_id     varchar(36),
    external_rec_id     varchar(60),
    external_system_id  integer,
    created_by          integer,
    create_timestamp    timestamp DEFAULT now()
);
CREATE TABLE IF NOT EXISTS is_formulary_org (
    org_id    varchar(60),
    org_name  varchar(100)
);

-- The practice's own values for the insurance (practice_payers_person), written by both procedures below.
CREATE OR REPLACE FUNCTION ng_save_practice_payers_person(pi_practice_id varchar, pi_person_payer_id varchar,
    pi_prac_copay_type varchar, pi_prac_copay_amt varchar, pi_prac_deductible_amt varchar, pi_prac_copay_percent varchar,
    pi_prac_notify_ind varchar, pi_prac_verify_ind varchar, pi_prac_precert_ind varchar, pi_prac_referral_ind varchar)
    RETURNS void AS $$
BEGIN
    DELETE FROM practice_payers_person WHERE practice_id = pi_practice_id AND person_payer_id = pi_person_payer_id;
    INSERT INTO practice_payers_person (practice_id, person_payer_id, deductible, notify_ind, verify_ind, precert_ind,
        copay_percent, referral_ind, copay_type, copay_amt)
    VALUES (pi_practice_id, pi_person_payer_id, nullif(pi_prac_deductible_amt, '')::numeric, pi_prac_notify_ind,
        pi_prac_verify_ind, pi_prac_precert_ind, nullif(pi_prac_copay_percent, '')::integer, pi_prac_referral_ind,
        nullif(pi_prac_copay_type, '')::integer, nullif(pi_prac_copay_amt, '')::numeric);
END
$$ LANGUAGE plpgsql;

-- A patient's insurance changed in insurance maintenance (060 frmAMIns, ngSQLUpdatePersonPayers). The caller passes
-- -99 for the COB order and ~ for the activation date when it leaves them as they are (the date is saved after it).
CREATE OR REPLACE FUNCTION ng_update_person_payer(pi_modified_by varchar DEFAULT NULL, pi_practice_id varchar DEFAULT NULL,
    pi_person_id varchar DEFAULT NULL, pi_payer_id varchar DEFAULT NULL, pi_person_payer_id varchar DEFAULT NULL,
    pi_bc_plan_code varchar DEFAULT NULL, pi_active_ind varchar DEFAULT NULL, pi_new_emp_ins_ind varchar DEFAULT NULL,
    pi_copay_amt varchar DEFAULT NULL, pi_deductible_amt varchar DEFAULT NULL, pi_copay_type varchar DEFAULT NULL,
    pi_copay_percent varchar DEFAULT NULL, pi_policy_eff_date varchar DEFAULT NULL, pi_policy_exp_date varchar DEFAULT NULL,
    pi_policy_nbr varchar DEFAULT NULL, pi_plan_nbr varchar DEFAULT NULL, pi_notify_ind varchar DEFAULT NULL,
    pi_verify_ind varchar DEFAULT NULL, pi_precert_ind varchar DEFAULT NULL, pi_group_name varchar DEFAULT NULL,
    pi_group_nbr varchar DEFAULT NULL, pi_contact_last_name varchar DEFAULT NULL, pi_contact_first_name varchar DEFAULT NULL,
    pi_contact_middle_name varchar DEFAULT NULL, pi_contact_phone varchar DEFAULT NULL, pi_contact_phone_ext varchar DEFAULT NULL,
    pi_contact_fax varchar DEFAULT NULL, pi_msp_reason varchar DEFAULT NULL, pi_medigap_id_nbr varchar DEFAULT NULL,
    pi_sig_source varchar DEFAULT NULL, pi_payer_name varchar DEFAULT NULL, pi_medical_cov_ind varchar DEFAULT NULL,
    pi_dental_cov_ind varchar DEFAULT NULL, pi_prescription_cov_ind varchar DEFAULT NULL, pi_eye_cov_ind varchar DEFAULT NULL,
    pi_workmens_comp_cov_ind varchar DEFAULT NULL, pi_def_cob varchar DEFAULT NULL, pi_employer_id varchar DEFAULT NULL,
    pi_kenpak_maid varchar DEFAULT NULL, pi_kenpak_ind varchar DEFAULT NULL, pi_default_payer_date varchar DEFAULT NULL,
    pi_ndex_county varchar DEFAULT NULL, pi_address_line_1 varchar DEFAULT NULL, pi_address_line_2 varchar DEFAULT NULL,
    pi_city varchar DEFAULT NULL, pi_state varchar DEFAULT NULL, pi_zip varchar DEFAULT NULL, pi_country_id varchar DEFAULT NULL,
    pi_county_id varchar DEFAULT NULL, pi_delete_ind varchar DEFAULT NULL, pi_email_address varchar DEFAULT NULL,
    pi_claim_type varchar DEFAULT NULL, pi_ins_type varchar DEFAULT NULL, pi_note varchar DEFAULT NULL,
    pi_mstr_payer_name varchar DEFAULT NULL, pi_prac_copay_type varchar DEFAULT NULL, pi_prac_copay_amt varchar DEFAULT NULL,
    pi_prac_deductible_amt varchar DEFAULT NULL, pi_prac_copay_percent varchar DEFAULT NULL,
    pi_prac_notify_ind varchar DEFAULT NULL, pi_prac_verify_ind varchar DEFAULT NULL, pi_prac_precert_ind varchar DEFAULT NULL,
    pi_tpl_code varchar DEFAULT NULL, pi_ins_card_first_name varchar DEFAULT NULL, pi_ins_card_middle_name varchar DEFAULT NULL,
    pi_ins_card_last_name varchar DEFAULT NULL, pi_ins_card_suffix varchar DEFAULT NULL,
    pi_date_of_birth_override varchar DEFAULT NULL, pi_rts_override varchar DEFAULT NULL,
    pi_prac_referral_ind varchar DEFAULT NULL, pi_referral_ind varchar DEFAULT NULL,
    pi_refund_address_line1 varchar DEFAULT NULL, pi_refund_address_line2 varchar DEFAULT NULL,
    pi_refund_city varchar DEFAULT NULL, pi_refund_state varchar DEFAULT NULL, pi_refund_zip varchar DEFAULT NULL,
    pi_refund_country_id varchar DEFAULT NULL, pi_refund_county_id varchar DEFAULT NULL) RETURNS void AS $$
BEGIN
    UPDATE person_payer SET payer_id = pi_payer_id, bc_plan_code = pi_bc_plan_code, active_ind = pi_active_ind,
        new_emp_ins_ind = pi_new_emp_ins_ind, copay_amt = nullif(pi_copay_amt, '')::numeric,
        deductible_amt = nullif(pi_deductible_amt, '')::numeric, copay_type = nullif(pi_copay_type, '')::integer,
        copay_percent = nullif(pi_copay_percent, '')::integer, policy_eff_date = pi_policy_eff_date,
        policy_exp_date = pi_policy_exp_date, policy_nbr = pi_policy_nbr, plan_nbr = pi_plan_nbr, notify_ind = pi_notify_ind,
        verify_ind = pi_verify_ind, precert_ind = pi_precert_ind, group_name = pi_group_name, group_nbr = pi_group_nbr,
        contact_last_name = pi_contact_last_name, contact_first_name = pi_contact_first_name,
        contact_middle_name = pi_contact_middle_name, contact_phone = pi_contact_phone, contact_phone_ext = pi_contact_phone_ext,
        contact_fax = pi_contact_fax, msp_reason = pi_msp_reason, medigap_id_nbr = pi_medigap_id_nbr, sig_source = pi_sig_source,
        payer_name = pi_payer_name, medical_cov_ind = pi_medical_cov_ind, dental_cov_ind = pi_dental_cov_ind,
        prescription_cov_ind = pi_prescription_cov_ind, eye_cov_ind = pi_eye_cov_ind,
        workmens_comp_cov_ind = pi_workmens_comp_cov_ind,
        def_cob = CASE WHEN pi_def_cob = '-99' THEN def_cob ELSE nullif(pi_def_cob, '')::integer END,
        employer_id = pi_employer_id, kenpak_maid = pi_kenpak_maid, kenpak_ind = pi_kenpak_ind,
        default_payer_date = CASE WHEN pi_default_payer_date = '~' THEN default_payer_date ELSE pi_default_payer_date END,
        address_line_1 = pi_address_line_1, address_line_2 = pi_address_line_2, city = pi_city, state = pi_state, zip = pi_zip,
        country_id = pi_country_id, county_id = pi_county_id, delete_ind = pi_delete_ind, email_address = pi_email_address,
        claim_type = pi_claim_type, ins_type = pi_ins_type, note = pi_note, mstr_payer_name = pi_mstr_payer_name,
        tpl_code = pi_tpl_code, ins_card_first_name = pi_ins_card_first_name, ins_card_middle_name = pi_ins_card_middle_name,
        ins_card_last_name = pi_ins_card_last_name, ins_card_suffix = pi_ins_card_suffix,
        override_date_of_birth = pi_date_of_birth_override, rts_override = pi_rts_override, referral_ind = pi_referral_ind,
        refund_address_line1 = pi_refund_address_line1, refund_address_line2 = pi_refund_address_line2,
        refund_city = pi_refund_city, refund_state = pi_refund_state, refund_zip = pi_refund_zip,
        refund_country_id = pi_refund_country_id, refund_county_id = pi_refund_county_id,
        modified_by = nullif(pi_modified_by, '')::integer, modify_timestamp = now()
    WHERE person_payer_id = pi_person_payer_id AND person_id = pi_person_id;
    PERFORM ng_save_practice_payers_person(pi_practice_id, pi_person_payer_id, pi_prac_copay_type, pi_prac_copay_amt,
        pi_prac_deductible_amt, pi_prac_copay_percent, pi_prac_notify_ind, pi_prac_verify_ind, pi_prac_precert_ind,
        pi_prac_referral_ind);
END
$$ LANGUAGE plpgsql;

-- A new insurance for a patient (060 frmAMIns, ngSQLInsertPersonPayers): the new person payer's id and a result code
-- and message are handed back.
CREATE OR REPLACE FUNCTION ng_add_person_payer(pi_created_by varchar DEFAULT NULL, pi_practice_id varchar DEFAULT NULL,
    pi_person_id varchar DEFAULT NULL, pi_payer_id varchar DEFAULT NULL,
    pi_bc_plan_code varchar DEFAULT NULL, pi_active_ind varchar DEFAULT NULL, pi_new_emp_ins_ind varchar DEFAULT NULL,
    pi_copay_amt varchar DEFAULT NULL, pi_deductible_amt varchar DEFAULT NULL, pi_copay_type varchar DEFAULT NULL,
    pi_copay_percent varchar DEFAULT NULL, pi_policy_eff_date varchar DEFAULT NULL, pi_policy_exp_date varchar DEFAULT NULL,
    pi_policy_nbr varchar DEFAULT NULL, pi_plan_nbr varchar DEFAULT NULL, pi_notify_ind varchar DEFAULT NULL,
    pi_verify_ind varchar DEFAULT NULL, pi_precert_ind varchar DEFAULT NULL, pi_group_name varchar DEFAULT NULL,
    pi_group_nbr varchar DEFAULT NULL, pi_contact_last_name varchar DEFAULT NULL, pi_contact_first_name varchar DEFAULT NULL,
    pi_contact_middle_name varchar DEFAULT NULL, pi_contact_phone varchar DEFAULT NULL, pi_contact_phone_ext varchar DEFAULT NULL,
    pi_contact_fax varchar DEFAULT NULL, pi_msp_reason varchar DEFAULT NULL, pi_medigap_id_nbr varchar DEFAULT NULL,
    pi_sig_source varchar DEFAULT NULL, pi_payer_name varchar DEFAULT NULL, pi_medical_cov_ind varchar DEFAULT NULL,
    pi_dental_cov_ind varchar DEFAULT NULL, pi_prescription_cov_ind varchar DEFAULT NULL, pi_eye_cov_ind varchar DEFAULT NULL,
    pi_workmens_comp_cov_ind varchar DEFAULT NULL, pi_employer_id varchar DEFAULT NULL,
    pi_kenpak_maid varchar DEFAULT NULL, pi_kenpak_ind varchar DEFAULT NULL, pi_default_payer_date varchar DEFAULT NULL,
    pi_ndex_county varchar DEFAULT NULL, pi_address_line_1 varchar DEFAULT NULL, pi_address_line_2 varchar DEFAULT NULL,
    pi_city varchar DEFAULT NULL, pi_state varchar DEFAULT NULL, pi_zip varchar DEFAULT NULL, pi_country_id varchar DEFAULT NULL,
    pi_county_id varchar DEFAULT NULL, pi_delete_ind varchar DEFAULT NULL, pi_email_address varchar DEFAULT NULL,
    pi_claim_type varchar DEFAULT NULL, pi_ins_type varchar DEFAULT NULL, pi_note varchar DEFAULT NULL,
    pi_mstr_payer_name varchar DEFAULT NULL, pi_prac_copay_type varchar DEFAULT NULL, pi_prac_copay_amt varchar DEFAULT NULL,
    pi_prac_deductible_amt varchar DEFAULT NULL, pi_prac_copay_percent varchar DEFAULT NULL,
    pi_prac_notify_ind varchar DEFAULT NULL, pi_prac_verify_ind varchar DEFAULT NULL, pi_prac_precert_ind varchar DEFAULT NULL,
    pi_tpl_code varchar DEFAULT NULL, pi_ins_card_first_name varchar DEFAULT NULL, pi_ins_card_middle_name varchar DEFAULT NULL,
    pi_ins_card_last_name varchar DEFAULT NULL, pi_ins_card_suffix varchar DEFAULT NULL,
    pi_date_of_birth_override varchar DEFAULT NULL, pi_rts_override varchar DEFAULT NULL,
    pi_prac_referral_ind varchar DEFAULT NULL, pi_referral_ind varchar DEFAULT NULL,
    pi_refund_address_line1 varchar DEFAULT NULL, pi_refund_address_line2 varchar DEFAULT NULL,
    pi_refund_city varchar DEFAULT NULL, pi_refund_state varchar DEFAULT NULL, pi_refund_zip varchar DEFAULT NULL,
    pi_refund_country_id varchar DEFAULT NULL, pi_refund_county_id varchar DEFAULT NULL,
    OUT po_person_payer_id varchar, OUT po_result_code varchar, OUT po_result_message varchar) AS $$
BEGIN
    po_person_payer_id := upper(gen_random_uuid()::text);
    INSERT INTO person_payer (person_payer_id, person_id, payer_id, practice_id, bc_plan_code, active_ind, new_emp_ins_ind,
        copay_amt, deductible_amt, copay_type, copay_percent, policy_eff_date, policy_exp_date, policy_nbr, plan_nbr,
        notify_ind, verify_ind, precert_ind, group_name, group_nbr, contact_last_name, contact_first_name,
        contact_middle_name, contact_phone, contact_phone_ext, contact_fax, msp_reason, medigap_id_nbr, sig_source,
        payer_name, medical_cov_ind, dental_cov_ind, prescription_cov_ind, eye_cov_ind, workmens_comp_cov_ind, employer_id,
        kenpak_maid, kenpak_ind, default_payer_date, address_line_1, address_line_2, city, state, zip, country_id,
        county_id, delete_ind, email_address, claim_type, ins_type, note, mstr_payer_name, tpl_code, ins_card_first_name,
        ins_card_middle_name, ins_card_last_name, ins_card_suffix, override_date_of_birth, rts_override, referral_ind,
        refund_address_line1, refund_address_line2, refund_city, refund_state, refund_zip, refund_country_id,
        refund_county_id, created_by, modified_by)
    VALUES (po_person_payer_id, pi_person_id, pi_payer_id, pi_practice_id, pi_bc_plan_code, pi_active_ind, pi_new_emp_ins_ind,
        nullif(pi_copay_amt, '')::numeric, nullif(pi_deductible_amt, '')::numeric, nullif(pi_copay_type, '')::integer,
        nullif(pi_copay_percent, '')::integer, pi_policy_eff_date, pi_policy_exp_date, pi_policy_nbr, pi_plan_nbr,
        pi_notify_ind, pi_verify_ind, pi_precert_ind, pi_group_name, pi_group_nbr, pi_contact_last_name,
        pi_contact_first_name, pi_contact_middle_name, pi_contact_phone, pi_contact_phone_ext, pi_contact_fax, pi_msp_reason,
        pi_medigap_id_nbr, pi_sig_source, pi_payer_name, pi_medical_cov_ind, pi_dental_cov_ind, pi_prescription_cov_ind,
        pi_eye_cov_ind, pi_workmens_comp_cov_ind, pi_employer_id, pi_kenpak_maid, pi_kenpak_ind, pi_default_payer_date,
        pi_address_line_1, pi_address_line_2, pi_city, pi_state, pi_zip, pi_country_id, pi_county_id, pi_delete_ind,
        pi_email_address, pi_claim_type, pi_ins_type, pi_note, pi_mstr_payer_name, pi_tpl_code, pi_ins_card_first_name,
        pi_ins_card_middle_name, pi_ins_card_last_name, pi_ins_card_suffix, pi_date_of_birth_override, pi_rts_override,
        pi_referral_ind, pi_refund_address_line1, pi_refund_address_line2, pi_refund_city, pi_refund_state, pi_refund_zip,
        pi_refund_country_id, pi_refund_county_id, nullif(pi_created_by, '')::integer, nullif(pi_created_by, '')::integer);
    PERFORM ng_save_practice_payers_person(pi_practice_id, po_person_payer_id, pi_prac_copay_type, pi_prac_copay_amt,
        pi_prac_deductible_amt, pi_prac_copay_percent, pi_prac_notify_ind, pi_prac_verify_ind, pi_prac_precert_ind,
        pi_prac_referral_ind);
    po_result_code := '0';
    po_result_message := '';
END
$$ LANGUAGE plpgsql;

-- 113 business model: a discount transaction keeps its spread percent and level, which re-prorating an encounter
-- (139's payer change) reads to reapply the encounter's discounts.
ALTER TABLE transactions ADD COLUMN IF NOT EXISTS disc_spread_percent varchar;
ALTER TABLE transactions ADD COLUMN IF NOT EXISTS disc_level varchar(1);

-- 100 eligibility and referral: the real-time server's settings (the database's id there, its batch size; 164's RT
-- client reads the server address, login and proxy).
CREATE TABLE IF NOT EXISTS rts_info (
    database_id          varchar(36),
    max_trans_per_batch  integer,
    url                  varchar(255),
    user_name            varchar(60),
    password             varchar(60),
    proxy_address        varchar(255),
    proxy_user_name      varchar(60),
    proxy_password       varchar(60)
);
-- A batch's submission, with what it sent and what went wrong (100's batch eligibility, 033's polling).
CREATE TABLE IF NOT EXISTS elig_ref_submit_xref (
    practice_id        varchar(4),
    submit_id          varchar(36),
    submit_status      varchar(1),
    batch_id           varchar(36),
    error_description  varchar(255),
    polling_status     varchar(1),
    nbr_sent           integer,
    nbr_erred          integer,
    temp_db_name       varchar(128),
    batch_cnt          integer,
    create_timestamp   timestamp DEFAULT now(),
    row_timestamp      timestamp DEFAULT now()
);

-- 178 payment processing: a card sale's row is stamped when it is written (a second submit of the same payment finds
-- it by that stamp).
ALTER TABLE etransactions ADD COLUMN IF NOT EXISTS create_timestamp timestamp DEFAULT now();

-- T-SQL's ISNUMERIC, which the next batch and batch group numbers are taken with: 1 for text that reads as a number,
-- else 0.
CREATE OR REPLACE FUNCTION isnumeric(text) RETURNS integer LANGUAGE sql IMMUTABLE AS
    $$SELECT CASE WHEN $1 ~ '^\s*[-+]?([0-9]+\.?[0-9]*|\.[0-9]+)([eE][-+]?[0-9]+)?\s*$' THEN 1 ELSE 0 END$$;

-- 113 business model: payment batches (batches) and their groups (batch_groups) of a practice, by date and number, as
-- an account payment (001's CreateAccountPayment) finds or makes them and the batch screens list them. A batch is
-- posted once posted_date (yyyymmdd text, blank while unposted) is set, as 235's practice closing reads it.
CREATE TABLE IF NOT EXISTS batch_groups (
    practice_id       varchar(4),
    batch_group_date  timestamp,
    batch_group_nbr   varchar(10)
);
ALTER TABLE batch_groups ADD COLUMN IF NOT EXISTS enterprise_id varchar(5);
ALTER TABLE batch_groups ADD COLUMN IF NOT EXISTS description varchar(40);
ALTER TABLE batch_groups ADD COLUMN IF NOT EXISTS batch_cnt integer;
ALTER TABLE batch_groups ADD COLUMN IF NOT EXISTS batch_items_cnt integer;
ALTER TABLE batch_groups ADD COLUMN IF NOT EXISTS batch_group_paid_amt numeric(19,2);
ALTER TABLE batch_groups ADD COLUMN IF NOT EXISTS batch_group_adj_amt numeric(19,2);
ALTER TABLE batch_groups ADD COLUMN IF NOT EXISTS def_tracking_desc_40 varchar(40);
ALTER TABLE batch_groups ADD COLUMN IF NOT EXISTS def_tran_date timestamp;
ALTER TABLE batch_groups ADD COLUMN IF NOT EXISTS def_adjudication_date timestamp;
ALTER TABLE batch_groups ADD COLUMN IF NOT EXISTS bbp_post_ind char(1);
ALTER TABLE batch_groups ADD COLUMN IF NOT EXISTS posted_date varchar(8);
ALTER TABLE batch_groups ADD COLUMN IF NOT EXISTS posted_by integer;
ALTER TABLE batch_groups ADD COLUMN IF NOT EXISTS deleted_by integer;
ALTER TABLE batch_groups ADD COLUMN IF NOT EXISTS delete_date varchar(8);
ALTER TABLE batch_groups ADD COLUMN IF NOT EXISTS delete_ind char(1);
ALTER TABLE batch_groups ADD COLUMN IF NOT EXISTS batch_status varchar(2);
ALTER TABLE batch_groups ADD COLUMN IF NOT EXISTS ent_batch_date timestamp;
ALTER TABLE batch_groups ADD COLUMN IF NOT EXISTS ent_batch_nbr varchar(10);
ALTER TABLE batch_groups ADD COLUMN IF NOT EXISTS create_timestamp timestamp DEFAULT now();
ALTER TABLE batch_groups ADD COLUMN IF NOT EXISTS row_timestamp timestamp DEFAULT now();
CREATE TABLE IF NOT EXISTS batches (
    practice_id  varchar(4),
    batch_nbr    varchar(10),
    batch_date   timestamp
);
ALTER TABLE batches ADD COLUMN IF NOT EXISTS posted_date varchar(8);
ALTER TABLE batches ADD COLUMN IF NOT EXISTS delete_ind char(1);
ALTER TABLE batches ADD COLUMN IF NOT EXISTS enterprise_id varchar(5);
ALTER TABLE batches ADD COLUMN IF NOT EXISTS batch_group_date timestamp;
ALTER TABLE batches ADD COLUMN IF NOT EXISTS batch_group_nbr varchar(10);
ALTER TABLE batches ADD COLUMN IF NOT EXISTS description varchar(40);
ALTER TABLE batches ADD COLUMN IF NOT EXISTS batch_type varchar(1);
ALTER TABLE batches ADD COLUMN IF NOT EXISTS batch_owner integer;
ALTER TABLE batches ADD COLUMN IF NOT EXISTS billed_amt numeric(19,2);
ALTER TABLE batches ADD COLUMN IF NOT EXISTS approved_amt numeric(19,2);
ALTER TABLE batches ADD COLUMN IF NOT EXISTS paid_amt numeric(19,2);
ALTER TABLE batches ADD COLUMN IF NOT EXISTS adj_amt numeric(19,2);
ALTER TABLE batches ADD COLUMN IF NOT EXISTS def_tracking_desc_40 varchar(40);
ALTER TABLE batches ADD COLUMN IF NOT EXISTS def_tran_date timestamp;
ALTER TABLE batches ADD COLUMN IF NOT EXISTS def_adjudication_date timestamp;
ALTER TABLE batches ADD COLUMN IF NOT EXISTS eob_batch_id varchar(36);
ALTER TABLE batches ADD COLUMN IF NOT EXISTS posted_by integer;
ALTER TABLE batches ADD COLUMN IF NOT EXISTS deleted_by integer;
ALTER TABLE batches ADD COLUMN IF NOT EXISTS delete_date varchar(8);
ALTER TABLE batches ADD COLUMN IF NOT EXISTS batch_status varchar(2);
ALTER TABLE batches ADD COLUMN IF NOT EXISTS ent_batch_date timestamp;
ALTER TABLE batches ADD COLUMN IF NOT EXISTS ent_batch_nbr varchar(10);
ALTER TABLE batches ADD COLUMN IF NOT EXISTS create_timestamp timestamp DEFAULT now();
ALTER TABLE batches ADD COLUMN IF NOT EXISTS row_timestamp timestamp DEFAULT now();

-- Approval tasks (task_mstr) that hold a payment transaction (task_trans_approval_xref, with the amount awaiting
-- approval) or an encounter (task_enc_approval_xref): 036 reads them before 194 recalculates an encounter, and 211's
-- task actions read and clear them.
CREATE TABLE IF NOT EXISTS task_trans_approval_xref (
    task_id        varchar(36),
    practice_id    varchar(4),
    trans_id       uuid,
    source_id      uuid,
    person_id      uuid,
    approval_amt   numeric(19,2),
    row_timestamp  timestamp DEFAULT now()
);
CREATE TABLE IF NOT EXISTS task_enc_approval_xref (
    task_id        varchar(36),
    practice_id    varchar(4),
    enc_id         uuid,
    person_id      uuid,
    row_timestamp  timestamp DEFAULT now()
);
