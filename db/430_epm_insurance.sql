-- EPM insurance (060 Insurance, 139 EncounterPayer, 205 CMN, 180 AuthMaint, 100/033 eligibility): the tables and
-- columns that their screens read and write, in their plainest form. Ids are text (varchar(36)) as in db/200.
CREATE TABLE IF NOT EXISTS practice_payers (
    practice_id                    varchar(4),
    payer_id                       varchar(36),
    contract_id                    varchar(36),
    copay_percent_ind              char(1),
    encounter_payer_copay_req_ind  char(1),
    def_deductible_ind             char(1),
    def_copay_ind                  char(1),
    def_copay_amt                  numeric(19,2),
    user_defined1                  varchar(60),
    notify_ind                     char(1),
    verify_ind                     char(1),
    precert_ind                    char(1),
    referral_required_ind          char(1),
    def_noaccass_ind               char(1),
    def_nonpar_noaccass_ind        char(1)
);

-- The patient's insurance (person_payer), as 060's insurance screens read it and 139's and 100's payer lists show it.
ALTER TABLE person_payer ADD COLUMN IF NOT EXISTS practice_id varchar(4);
ALTER TABLE person_payer ADD COLUMN IF NOT EXISTS plan_nbr varchar(30);
ALTER TABLE person_payer ADD COLUMN IF NOT EXISTS group_name varchar(60);
ALTER TABLE person_payer ADD COLUMN IF NOT EXISTS group_nbr varchar(30);
ALTER TABLE person_payer ADD COLUMN IF NOT EXISTS policy_nbr varchar(30);
ALTER TABLE person_payer ADD COLUMN IF NOT EXISTS address_line_1 varchar(55);
ALTER TABLE person_payer ADD COLUMN IF NOT EXISTS address_line_2 varchar(55);
ALTER TABLE person_payer ADD COLUMN IF NOT EXISTS city varchar(35);
ALTER TABLE person_payer ADD COLUMN IF NOT EXISTS state varchar(3);
ALTER TABLE person_payer ADD COLUMN IF NOT EXISTS zip varchar(9);
ALTER TABLE person_payer ADD COLUMN IF NOT EXISTS contact_last_name varchar(30);
ALTER TABLE person_payer ADD COLUMN IF NOT EXISTS contact_first_name varchar(30);
ALTER TABLE person_payer ADD COLUMN IF NOT EXISTS contact_middle_name varchar(25);
ALTER TABLE person_payer ADD COLUMN IF NOT EXISTS contact_phone varchar(10);
ALTER TABLE person_payer ADD COLUMN IF NOT EXISTS contact_phone_ext varchar(5);
ALTER TABLE person_payer ADD COLUMN IF NOT EXISTS contact_fax varchar(10);
ALTER TABLE person_payer ADD COLUMN IF NOT EXISTS policy_eff_date varchar(8);
ALTER TABLE person_payer ADD COLUMN IF NOT EXISTS policy_exp_date varchar(8);
ALTER TABLE person_payer ADD COLUMN IF NOT EXISTS sig_source varchar(1);
ALTER TABLE person_payer ADD COLUMN IF NOT EXISTS msp_reason varchar(2);
ALTER TABLE person_payer ADD COLUMN IF NOT EXISTS active_ind char(1);
ALTER TABLE person_payer ADD COLUMN IF NOT EXISTS bc_plan_code varchar(10);
ALTER TABLE person_payer ADD COLUMN IF NOT EXISTS medigap_id_nbr varchar(30);
ALTER TABLE person_payer ADD COLUMN IF NOT EXISTS employer_id varchar(36);
ALTER TABLE person_payer ADD COLUMN IF NOT EXISTS deductible_amt numeric(19,2);
ALTER TABLE person_payer ADD COLUMN IF NOT EXISTS country_id varchar(36);
ALTER TABLE person_payer ADD COLUMN IF NOT EXISTS county_id varchar(36);
ALTER TABLE person_payer ADD COLUMN IF NOT EXISTS notify_ind char(1);
ALTER TABLE person_payer ADD COLUMN IF NOT EXISTS verify_ind char(1);
ALTER TABLE person_payer ADD COLUMN IF NOT EXISTS precert_ind char(1);
ALTER TABLE person_payer ADD COLUMN IF NOT EXISTS referral_ind char(1);
ALTER TABLE person_payer ADD COLUMN IF NOT EXISTS kenpak_maid varchar(20);
ALTER TABLE person_payer ADD COLUMN IF NOT EXISTS kenpak_ind char(1);
ALTER TABLE person_payer ADD COLUMN IF NOT EXISTS email_address varchar(60);
ALTER TABLE person_payer ADD COLUMN IF NOT EXISTS copay_type integer;
ALTER TABLE person_payer ADD COLUMN IF NOT EXISTS copay_amt numeric(19,2);
ALTER TABLE person_payer ADD COLUMN IF NOT EXISTS copay_percent integer;
ALTER TABLE person_payer ADD COLUMN IF NOT EXISTS note varchar(255);
ALTER TABLE person_payer ADD COLUMN IF NOT EXISTS tpl_code varchar(10);
ALTER TABLE person_payer ADD COLUMN IF NOT EXISTS ins_card_first_name varchar(35);
ALTER TABLE person_payer ADD COLUMN IF NOT EXISTS ins_card_middle_name varchar(25);
ALTER TABLE person_payer ADD COLUMN IF NOT EXISTS ins_card_last_name varchar(60);
ALTER TABLE person_payer ADD COLUMN IF NOT EXISTS ins_card_suffix varchar(10);
ALTER TABLE person_payer ADD COLUMN IF NOT EXISTS override_date_of_birth varchar(8);
ALTER TABLE person_payer ADD COLUMN IF NOT EXISTS rts_override char(1);
ALTER TABLE person_payer ADD COLUMN IF NOT EXISTS medical_cov_ind char(1);
ALTER TABLE person_payer ADD COLUMN IF NOT EXISTS dental_cov_ind char(1);
ALTER TABLE person_payer ADD COLUMN IF NOT EXISTS prescription_cov_ind char(1);
ALTER TABLE person_payer ADD COLUMN IF NOT EXISTS eye_cov_ind char(1);
ALTER TABLE person_payer ADD COLUMN IF NOT EXISTS workmens_comp_cov_ind char(1);
ALTER TABLE person_payer ADD COLUMN IF NOT EXISTS claim_type varchar(2);
ALTER TABLE person_payer ADD COLUMN IF NOT EXISTS ins_type varchar(2);
ALTER TABLE person_payer ADD COLUMN IF NOT EXISTS def_cob integer;
ALTER TABLE person_payer ADD COLUMN IF NOT EXISTS default_payer_date varchar(8);
ALTER TABLE person_payer ADD COLUMN IF NOT EXISTS delete_ind char(1) DEFAULT 'N';
ALTER TABLE person_payer ADD COLUMN IF NOT EXISTS refund_address_line1 varchar(55);
ALTER TABLE person_payer ADD COLUMN IF NOT EXISTS refund_address_line2 varchar(55);
ALTER TABLE person_payer ADD COLUMN IF NOT EXISTS refund_city varchar(35);
ALTER TABLE person_payer ADD COLUMN IF NOT EXISTS refund_state varchar(3);
ALTER TABLE person_payer ADD COLUMN IF NOT EXISTS refund_zip varchar(9);
ALTER TABLE person_payer ADD COLUMN IF NOT EXISTS refund_country_id varchar(36);
ALTER TABLE person_payer ADD COLUMN IF NOT EXISTS refund_county_id varchar(36);
ALTER TABLE person_payer ADD COLUMN IF NOT EXISTS created_by integer;
ALTER TABLE person_payer ADD COLUMN IF NOT EXISTS modified_by integer;
ALTER TABLE person_payer ADD COLUMN IF NOT EXISTS create_timestamp timestamp DEFAULT now();
ALTER TABLE person_payer ADD COLUMN IF NOT EXISTS modify_timestamp timestamp DEFAULT now();

ALTER TABLE payer_mstr ADD COLUMN IF NOT EXISTS refund_address_line1 varchar(55);
ALTER TABLE payer_mstr ADD COLUMN IF NOT EXISTS refund_address_line2 varchar(55);
ALTER TABLE payer_mstr ADD COLUMN IF NOT EXISTS refund_city varchar(35);
ALTER TABLE payer_mstr ADD COLUMN IF NOT EXISTS refund_state varchar(3);
ALTER TABLE payer_mstr ADD COLUMN IF NOT EXISTS refund_zip1 varchar(9);
ALTER TABLE payer_mstr ADD COLUMN IF NOT EXISTS refund_country_id varchar(36);
ALTER TABLE payer_mstr ADD COLUMN IF NOT EXISTS refund_county_id varchar(36);

ALTER TABLE sys_info ADD COLUMN IF NOT EXISTS hide_benefit_info_ind char(1);
ALTER TABLE enterprise_prefs ADD COLUMN IF NOT EXISTS ud_ins1 varchar(30);
ALTER TABLE enterprise_prefs ADD COLUMN IF NOT EXISTS ud_ins2 varchar(30);

-- The practice's own values for a patient's insurance (practice-level contracts).
CREATE TABLE IF NOT EXISTS practice_payers_person (
    practice_id      varchar(4),
    person_payer_id  varchar(36),
    deductible       numeric(19,2),
    notify_ind       char(1),
    verify_ind       char(1),
    precert_ind      char(1),
    copay_percent    integer,
    referral_ind     char(1),
    copay_type       integer,
    copay_amt        numeric(19,2)
);

-- Policy numbers that a patient other than the insured has on the insured's policy.
CREATE TABLE IF NOT EXISTS person_payers_pat_pol_nbrs (
    person_payer_id     varchar(36),
    person_id           varchar(36),
    patient_policy_nbr  varchar(30),
    patient_copay_amt   numeric(19,2)
);

-- The EPM database layer (170) reads each table's row_timestamp with its rows.
ALTER TABLE person ADD COLUMN IF NOT EXISTS row_timestamp timestamp DEFAULT now();
ALTER TABLE person_payer ADD COLUMN IF NOT EXISTS row_timestamp timestamp DEFAULT now();
ALTER TABLE practice_payers ADD COLUMN IF NOT EXISTS row_timestamp timestamp DEFAULT now();
ALTER TABLE encounter_payer ADD COLUMN IF NOT EXISTS row_timestamp timestamp DEFAULT now();
ALTER TABLE practice_payers_person ADD COLUMN IF NOT EXISTS row_timestamp timestamp DEFAULT now();
ALTER TABLE person_payers_pat_pol_nbrs ADD COLUMN IF NOT EXISTS row_timestamp timestamp DEFAULT now();

-- Authorizations and referrals (180 AuthMaint): the request details of an authorization, and its allowed codes.
ALTER TABLE authorizations ADD COLUMN IF NOT EXISTS auth_request_date varchar(8);
ALTER TABLE authorizations ADD COLUMN IF NOT EXISTS auth_received_date varchar(8);
ALTER TABLE authorizations ADD COLUMN IF NOT EXISTS predetermination_ind char(1);
ALTER TABLE authorizations ADD COLUMN IF NOT EXISTS med_necessity_req_ind char(1);
ALTER TABLE authorizations ADD COLUMN IF NOT EXISTS lmn_request_date varchar(8);
-- The limit is written from the screen's text as an integer literal, '' when empty (SQL Server stores 0 for that; the
-- stand-in hands '' on), so it is kept as text.
ALTER TABLE authorizations ADD COLUMN IF NOT EXISTS timely_filing_limit varchar(10);
ALTER TABLE authorizations ADD COLUMN IF NOT EXISTS purchase_order_nbr varchar(30);
ALTER TABLE authorizations ADD COLUMN IF NOT EXISTS notes text;
-- 170 sizes the screen's fields from the column lengths (a Short): the description is a sized text.
ALTER TABLE authorizations ALTER COLUMN description TYPE varchar(255);
ALTER TABLE authorizations ADD COLUMN IF NOT EXISTS create_timestamp timestamp DEFAULT now();
ALTER TABLE authorizations ADD COLUMN IF NOT EXISTS row_timestamp timestamp DEFAULT now();
CREATE TABLE IF NOT EXISTS auth_cpt4 (
    auth_code_id       varchar(36),
    practice_id        varchar(4),
    from_cpt4_code_id  varchar(10),
    to_cpt4_code_id    varchar(10),
    rendering_id       varchar(36),
    number_of_units    integer,
    row_timestamp      timestamp DEFAULT now()
);
CREATE TABLE IF NOT EXISTS auth_icd9 (
    auth_code_id       varchar(36),
    practice_id        varchar(4),
    from_icd9_code_id  varchar(10),
    to_icd9_code_id    varchar(10),
    row_timestamp      timestamp DEFAULT now()
);
ALTER TABLE payer_mstr ADD COLUMN IF NOT EXISTS altclmsendauthref varchar(1);

-- The encounter's payer choice (139 frmEncounterPayer) lists each insurance with its card, benefit and financial notes,
-- its last eligibility response and its latest authorization and referral.
ALTER TABLE person_payer ADD COLUMN IF NOT EXISTS new_emp_ins_ind char(1);
CREATE TABLE IF NOT EXISTS images (
    image_id          varchar(36) PRIMARY KEY,
    practice_id       varchar(4),
    image_type        varchar(10),
    file_name         varchar(255),
    create_timestamp  timestamp DEFAULT now(),
    row_timestamp     timestamp DEFAULT now()
);
CREATE TABLE IF NOT EXISTS person_payer_ins_cards (
    ins_card_id          varchar(36) PRIMARY KEY,
    person_payer_id      varchar(36),
    card_front_image_id  varchar(36),
    card_back_image_id   varchar(36),
    created_by           integer,
    modified_by          integer,
    create_timestamp     timestamp DEFAULT now(),
    modify_timestamp     timestamp DEFAULT now(),
    row_timestamp        timestamp DEFAULT now()
);
CREATE TABLE IF NOT EXISTS person_payer_benefit_info (
    benefit_info_id    varchar(36) PRIMARY KEY,
    person_payer_id    varchar(36),
    enc_id             varchar(36),
    type_of_benefit_id varchar(36),
    billing_group      varchar(30),
    new_benefit        char(1),
    modified_by        integer,
    modify_timestamp   timestamp DEFAULT now(),
    row_timestamp      timestamp DEFAULT now()
);
CREATE TABLE IF NOT EXISTS person_payer_fin_info (
    financial_info_id  varchar(36) PRIMARY KEY,
    person_payer_id    varchar(36),
    enc_id             varchar(36),
    new_benefit        char(1),
    modified_by        integer,
    modify_timestamp   timestamp DEFAULT now(),
    row_timestamp      timestamp DEFAULT now()
);
ALTER TABLE elig_ref_transactions ADD COLUMN IF NOT EXISTS create_timestamp timestamp DEFAULT now();
ALTER TABLE elig_ref_transactions ADD COLUMN IF NOT EXISTS resp_status varchar(10);

-- Employers, their plans (employer_payers) and the patient's employers; the policies a patient has excluded.
CREATE TABLE IF NOT EXISTS employer_mstr (
    employer_id          varchar(36) PRIMARY KEY,
    name                 varchar(60),
    phone                varchar(10),
    phone_ext            varchar(5),
    fax                  varchar(10),
    email_address        varchar(60),
    address_line_1       varchar(55),
    address_line_2       varchar(55),
    city                 varchar(35),
    state                varchar(3),
    zip                  varchar(9),
    county_id            varchar(36),
    country_id           varchar(36),
    contact_last_name    varchar(30),
    contact_first_name   varchar(30),
    contact_middle_name  varchar(25),
    contact_phone        varchar(10),
    contact_phone_ext    varchar(5),
    sec_con_last_name    varchar(30),
    sec_con_first_name   varchar(30),
    sec_con_middle_name  varchar(25),
    sec_con_phone        varchar(10),
    sec_con_phone_ext    varchar(5),
    sec_address_line_1   varchar(55),
    sec_address_line_2   varchar(55),
    sec_city             varchar(35),
    sec_state            varchar(3),
    sec_zip              varchar(9),
    sec_county_id        varchar(36),
    sec_country_id       varchar(36),
    type_of_business     varchar(30),
    external_id          varchar(30),
    note                 varchar(255),
    delete_ind           char(1) DEFAULT 'N',
    created_by           integer,
    modified_by          integer,
    create_timestamp     timestamp DEFAULT now(),
    modify_timestamp     timestamp DEFAULT now(),
    row_timestamp        timestamp DEFAULT now()
);
CREATE TABLE IF NOT EXISTS person_employers (
    person_id      varchar(36),
    employer_id    varchar(36),
    occupation     varchar(30),
    emp_status     varchar(2),
    phone          varchar(10),
    extension      varchar(5),
    retire_date    varchar(8),
    primary_ind    char(1),
    row_timestamp  timestamp DEFAULT now()
);
CREATE TABLE IF NOT EXISTS employer_payers (
    employer_payer_id  varchar(36) PRIMARY KEY,
    employer_id        varchar(36),
    payer_id           uuid,
    delete_ind         char(1) DEFAULT 'N',
    row_timestamp      timestamp DEFAULT now()
);
CREATE TABLE IF NOT EXISTS person_payers_rel_exclud (
    npre_id             varchar(36),
    person_id           varchar(36),
    person_payer_id     varchar(36),
    relation_person_id  varchar(36),
    employer_id         varchar(36),
    row_timestamp       timestamp DEFAULT now()
);

-- The encounter's payers (139 through 113's MITAREXEncounterPayers) and the procedure that adds one
-- (ng_add_encounter_payer: an encounter's payer row, in place of an earlier row of the same person payer).
ALTER TABLE encounter_payer ADD COLUMN IF NOT EXISTS practice_id varchar(4);
ALTER TABLE encounter_payer ADD COLUMN IF NOT EXISTS enterprise_id varchar(5);
ALTER TABLE encounter_payer ADD COLUMN IF NOT EXISTS person_id varchar(36);
ALTER TABLE encounter_payer ADD COLUMN IF NOT EXISTS insured_person_id varchar(36);
ALTER TABLE encounter_payer ADD COLUMN IF NOT EXISTS employer_id varchar(36);
ALTER TABLE encounter_payer ADD COLUMN IF NOT EXISTS employer_payer_id varchar(36);
ALTER TABLE encounter_payer ADD COLUMN IF NOT EXISTS encounter_copay_amt numeric(19,2);
ALTER TABLE encounter_payer ADD COLUMN IF NOT EXISTS copay_exempt_ind char(1);
ALTER TABLE encounter_payer ADD COLUMN IF NOT EXISTS ins_type varchar(2);
ALTER TABLE encounter_payer ADD COLUMN IF NOT EXISTS claim_type varchar(2);
ALTER TABLE encounter_payer ADD COLUMN IF NOT EXISTS notify_user_id integer;
ALTER TABLE encounter_payer ADD COLUMN IF NOT EXISTS notify_date varchar(8);
ALTER TABLE encounter_payer ADD COLUMN IF NOT EXISTS verify_user_id integer;
ALTER TABLE encounter_payer ADD COLUMN IF NOT EXISTS verify_date varchar(8);
ALTER TABLE encounter_payer ADD COLUMN IF NOT EXISTS precert_nbr varchar(30);
ALTER TABLE encounter_payer ADD COLUMN IF NOT EXISTS assign_benefits_code varchar(1);
ALTER TABLE encounter_payer ADD COLUMN IF NOT EXISTS release_of_info varchar(1);
ALTER TABLE encounter_payer ADD COLUMN IF NOT EXISTS pro_date varchar(8);
ALTER TABLE encounter_payer ADD COLUMN IF NOT EXISTS pro_procedure varchar(30);
ALTER TABLE encounter_payer ADD COLUMN IF NOT EXISTS pro_state varchar(3);
ALTER TABLE encounter_payer ADD COLUMN IF NOT EXISTS opt_claim_value_1 varchar(30);
ALTER TABLE encounter_payer ADD COLUMN IF NOT EXISTS gabetterhealth_nbr varchar(30);
ALTER TABLE encounter_payer ADD COLUMN IF NOT EXISTS use_rem_enc_auth_ind char(1);
ALTER TABLE encounter_payer ADD COLUMN IF NOT EXISTS auth_code_id varchar(36);
ALTER TABLE encounter_payer ADD COLUMN IF NOT EXISTS referral_nbr varchar(30);
ALTER TABLE encounter_payer ADD COLUMN IF NOT EXISTS referral_id varchar(36);
ALTER TABLE encounter_payer ADD COLUMN IF NOT EXISTS use_rem_enc_ref_ind char(1);
ALTER TABLE encounter_payer ADD COLUMN IF NOT EXISTS property_casualty_nbr varchar(30);
ALTER TABLE encounter_payer ADD COLUMN IF NOT EXISTS appl_placed_date varchar(8);
ALTER TABLE encounter_payer ADD COLUMN IF NOT EXISTS appl_rmved_date varchar(8);
ALTER TABLE encounter_payer ADD COLUMN IF NOT EXISTS delete_ind char(1) DEFAULT 'N';
ALTER TABLE encounter_payer ADD COLUMN IF NOT EXISTS created_by integer;
ALTER TABLE encounter_payer ADD COLUMN IF NOT EXISTS modified_by integer;
ALTER TABLE encounter_payer ADD COLUMN IF NOT EXISTS create_timestamp timestamp DEFAULT now();
ALTER TABLE encounter_payer ADD COLUMN IF NOT EXISTS modify_timestamp timestamp DEFAULT now();

CREATE OR REPLACE FUNCTION ng_add_encounter_payer(pi_person_payer_id varchar, pi_created_by varchar, pi_practice_id varchar,
    pi_person_id varchar, pi_payer_id varchar, pi_enterprise_id varchar, pi_enc_id varchar, pi_insured_person_id varchar,
    pi_cob varchar, pi_encounter_copay_amt varchar, pi_ins_type varchar, pi_claim_type varchar, pi_notify_user_id varchar,
    pi_verify_date varchar, pi_precert_nbr varchar, pi_assign_benefits_code varchar, pi_release_of_info varchar,
    pi_pro_date varchar, pi_pro_procedure varchar, pi_pro_state varchar, pi_opt_claim_value_1 varchar, pi_notify_date varchar,
    pi_verify_user_id varchar, pi_gabetterhealth_nbr varchar, pi_use_rem_enc_auth_ind varchar, pi_auth_code_id varchar,
    pi_referral_nbr varchar, pi_referral_id varchar, pi_use_rem_enc_ref_ind varchar, pi_property_casualty_nbr varchar,
    pi_appl_placed_date varchar, pi_appl_rmved_date varchar) RETURNS void AS $$
BEGIN
    DELETE FROM encounter_payer WHERE practice_id = pi_practice_id AND enc_id = pi_enc_id AND person_payer_id = pi_person_payer_id;
    INSERT INTO encounter_payer (enc_id, person_payer_id, payer_id, cob, practice_id, enterprise_id, person_id, insured_person_id,
        encounter_copay_amt, ins_type, claim_type, notify_user_id, notify_date, verify_user_id, verify_date, precert_nbr,
        assign_benefits_code, release_of_info, pro_date, pro_procedure, pro_state, opt_claim_value_1, gabetterhealth_nbr,
        use_rem_enc_auth_ind, auth_code_id, referral_nbr, referral_id, use_rem_enc_ref_ind, property_casualty_nbr,
        appl_placed_date, appl_rmved_date, created_by, modified_by)
    VALUES (pi_enc_id, pi_person_payer_id, pi_payer_id, nullif(pi_cob, '')::integer, pi_practice_id, pi_enterprise_id, pi_person_id,
        pi_insured_person_id, nullif(pi_encounter_copay_amt, '')::numeric, pi_ins_type, pi_claim_type,
        nullif(pi_notify_user_id, '')::integer, pi_notify_date, nullif(pi_verify_user_id, '')::integer, pi_verify_date, pi_precert_nbr,
        pi_assign_benefits_code, pi_release_of_info, pi_pro_date, pi_pro_procedure, pi_pro_state, pi_opt_claim_value_1,
        pi_gabetterhealth_nbr, pi_use_rem_enc_auth_ind, pi_auth_code_id, pi_referral_nbr, pi_referral_id, pi_use_rem_enc_ref_ind,
        pi_property_casualty_nbr, pi_appl_placed_date, pi_appl_rmved_date, nullif(pi_created_by, '')::integer,
        nullif(pi_created_by, '')::integer);
END
$$ LANGUAGE plpgsql;

-- Certificates of medical necessity (205 CMN): the CMN forms with their questions, and an encounter payer's CMN
-- (header and answers).
CREATE TABLE IF NOT EXISTS cmn_mstr (
    cmn_id         varchar(36) PRIMARY KEY,
    form_nbr       varchar(10),
    form_name      varchar(60),
    sim_code       varchar(30),
    eff_date       varchar(8),
    exp_date       varchar(8),
    delete_ind     char(1) DEFAULT 'N',
    row_timestamp  timestamp DEFAULT now()
);
CREATE TABLE IF NOT EXISTS cmn_qa_xref (
    question_id    varchar(36),
    cmn_id         varchar(36),
    question_nbr   varchar(10),
    description    varchar(255),
    answer_type    varchar(2),
    row_timestamp  timestamp DEFAULT now()
);
CREATE TABLE IF NOT EXISTS encounter_payer_cmn (
    cmn_id                varchar(36),
    enc_id                varchar(36),
    person_payer_id       varchar(36),
    person_id             varchar(36),
    form_nbr              varchar(10),
    sim_code              varchar(30),
    cert_type             varchar(2),
    cert_date             varchar(8),
    height                varchar(10),
    weight                varchar(10),
    max_months            varchar(10),
    sig_date              varchar(8),
    ordering_provider_id  varchar(36),
    created_by            integer,
    modified_by           integer,
    create_timestamp      timestamp DEFAULT now(),
    modify_timestamp      timestamp DEFAULT now(),
    row_timestamp         timestamp DEFAULT now()
);
CREATE TABLE IF NOT EXISTS encounter_payer_cmn_qa (
    cmn_id            varchar(36),
    enc_id            varchar(36),
    person_payer_id   varchar(36),
    question_nbr      varchar(10),
    yes_no            varchar(3),
    narrative         varchar(255),
    cmn_date          varchar(8),
    cmn_percent       varchar(10),
    created_by        integer,
    modified_by       integer,
    create_timestamp  timestamp DEFAULT now(),
    modify_timestamp  timestamp DEFAULT now(),
    row_timestamp     timestamp DEFAULT now()
);
-- The CMN's ordering provider is one of the practice's referring providers.
ALTER TABLE provider_mstr ADD COLUMN IF NOT EXISTS provider_type_referring_ind char(1);
ALTER TABLE cmn_qa_xref ADD COLUMN IF NOT EXISTS question_order integer;
-- Which payers a practice sends eligibility and referral requests to (100).
ALTER TABLE practice_payers ADD COLUMN IF NOT EXISTS eligibility_ind char(1);
ALTER TABLE practice_payers ADD COLUMN IF NOT EXISTS referral_ind char(1);
