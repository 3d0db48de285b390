-- EPM business model (113: encounters, charges, payers, managed care), as its callers (139's encounter payers, 178's
-- payments) run it: the columns and tables it reads and writes, in their plainest form.
ALTER TABLE patient ADD COLUMN IF NOT EXISTS print_stmt_ind char(1);
ALTER TABLE practice_payers ADD COLUMN IF NOT EXISTS bill_hold_days integer;
-- The authorization and referral each charge carries for its three payers.
ALTER TABLE charges ADD COLUMN IF NOT EXISTS cob1_auth_code_id varchar(36);
ALTER TABLE charges ADD COLUMN IF NOT EXISTS cob1_auth_code varchar(30);
ALTER TABLE charges ADD COLUMN IF NOT EXISTS cob1_ref_code_id varchar(36);
ALTER TABLE charges ADD COLUMN IF NOT EXISTS cob1_ref_code varchar(30);
ALTER TABLE charges ADD COLUMN IF NOT EXISTS cob2_auth_code_id varchar(36);
ALTER TABLE charges ADD COLUMN IF NOT EXISTS cob2_auth_code varchar(30);
ALTER TABLE charges ADD COLUMN IF NOT EXISTS cob2_ref_code_id varchar(36);
ALTER TABLE charges ADD COLUMN IF NOT EXISTS cob2_ref_code varchar(30);
ALTER TABLE charges ADD COLUMN IF NOT EXISTS cob3_auth_code_id varchar(36);
ALTER TABLE charges ADD COLUMN IF NOT EXISTS cob3_auth_code varchar(30);
ALTER TABLE charges ADD COLUMN IF NOT EXISTS cob3_ref_code_id varchar(36);
ALTER TABLE charges ADD COLUMN IF NOT EXISTS cob3_ref_code varchar(30);
-- The managed-care edits a practice runs in each module, and a practice's settings per location and payer.
CREATE TABLE IF NOT EXISTS practice_contract_edits (
    practice_id               varchar(4),
    contract_edit_id          integer,
    contract_edit_module      varchar(10),
    seq_nbr                   integer,
    required_ind              char(1),
    contract_edit_sec_grp_id  varchar(36),
    row_timestamp             timestamp DEFAULT now()
);
CREATE TABLE IF NOT EXISTS practice_location_payers (
    practice_id            varchar(4),
    location_id            uuid,
    payer_id               varchar(36),
    ub92_fl_51             varchar(30),
    default_hold_date_ind  char(1),
    row_timestamp          timestamp DEFAULT now()
);
-- The patient's encounters as 113's encounter list reads them (anesthesia codes, the medical director), and the
-- guarantor kind of an account.
ALTER TABLE patient_encounter ADD COLUMN IF NOT EXISTS medical_director_id varchar(36);
ALTER TABLE patient_encounter ADD COLUMN IF NOT EXISTS anes_types_cd varchar(10);
ALTER TABLE patient_encounter ADD COLUMN IF NOT EXISTS anes_phys_status_cd varchar(10);
ALTER TABLE patient_encounter ADD COLUMN IF NOT EXISTS anes_med_dir_cd varchar(10);
ALTER TABLE patient_encounter ADD COLUMN IF NOT EXISTS exempt_enc_concur_ind char(1);
ALTER TABLE patient_encounter ADD COLUMN IF NOT EXISTS present_induction_ind char(1);
ALTER TABLE accounts ADD COLUMN IF NOT EXISTS guar_type varchar(1);
-- The diagnoses of an encounter.
CREATE TABLE IF NOT EXISTS encounter_diags (
    practice_id      varchar(4),
    enc_id           varchar(36),
    icd9cm_code_id   varchar(10),
    seq_nbr          integer,
    row_timestamp    timestamp DEFAULT now()
);
-- An encounter's charges as 113's charge list reads them, with their service items' billing settings.
ALTER TABLE charges ADD COLUMN IF NOT EXISTS basis_of_measure varchar(2);
ALTER TABLE charges ADD COLUMN IF NOT EXISTS behavioral_billing_ind char(1);
ALTER TABLE charges ADD COLUMN IF NOT EXISTS modifier_units numeric(9,2);
ALTER TABLE charges ADD COLUMN IF NOT EXISTS national_drug_code varchar(30);
ALTER TABLE charges ADD COLUMN IF NOT EXISTS national_drug_units numeric(9,3);
ALTER TABLE charges ADD COLUMN IF NOT EXISTS time_based_units numeric(9,2);
ALTER TABLE charges ADD COLUMN IF NOT EXISTS row_timestamp timestamp DEFAULT now();
ALTER TABLE service_item_mstr ADD COLUMN IF NOT EXISTS behavioral_base_min integer;
ALTER TABLE service_item_mstr ADD COLUMN IF NOT EXISTS enc_billing_exempt_ind char(1);
ALTER TABLE service_item_mstr ADD COLUMN IF NOT EXISTS exempt_pat_adj_tran_code_id varchar(36);
ALTER TABLE service_item_mstr ADD COLUMN IF NOT EXISTS no_patient_procedure_ind char(1);
ALTER TABLE service_item_mstr ADD COLUMN IF NOT EXISTS revenue_code varchar(30);
CREATE TABLE IF NOT EXISTS revenue_code_mstr (
    revenue_code_id  varchar(30) PRIMARY KEY,
    description      varchar(60),
    row_timestamp    timestamp DEFAULT now()
);
-- UB-92 details of an encounter.
CREATE TABLE IF NOT EXISTS encounter_ub92_information (
    practice_id     varchar(4),
    enc_id          varchar(36),
    ub92_hold_date  varchar(8),
    row_timestamp   timestamp DEFAULT now()
);
ALTER TABLE encounter_ub92_information ADD COLUMN IF NOT EXISTS ub92_cond_code_24 varchar(2);
ALTER TABLE encounter_ub92_information ADD COLUMN IF NOT EXISTS ub92_cond_code_25 varchar(2);
ALTER TABLE encounter_ub92_information ADD COLUMN IF NOT EXISTS ub92_cond_code_26 varchar(2);
ALTER TABLE encounter_ub92_information ADD COLUMN IF NOT EXISTS ub92_cond_code_27 varchar(2);
ALTER TABLE encounter_ub92_information ADD COLUMN IF NOT EXISTS ub92_cond_code_28 varchar(2);
ALTER TABLE encounter_ub92_information ADD COLUMN IF NOT EXISTS ub92_cond_code_29 varchar(2);
ALTER TABLE encounter_ub92_information ADD COLUMN IF NOT EXISTS ub92_cond_code_30 varchar(2);
ALTER TABLE encounter_ub92_information ADD COLUMN IF NOT EXISTS ub92_cond_code_31 varchar(2);
ALTER TABLE encounter_ub92_information ADD COLUMN IF NOT EXISTS ub92_cond_code_32 varchar(2);
ALTER TABLE encounter_ub92_information ADD COLUMN IF NOT EXISTS ub92_cond_code_33 varchar(2);
ALTER TABLE encounter_ub92_information ADD COLUMN IF NOT EXISTS ub92_cond_code_34 varchar(2);
ALTER TABLE charges ADD COLUMN IF NOT EXISTS surgical_proc_code_id varchar(30);
ALTER TABLE charges ADD COLUMN IF NOT EXISTS surgical_proc_desc varchar(255);
ALTER TABLE charges ADD COLUMN IF NOT EXISTS asa_crosswalk_lib_id varchar(36);
ALTER TABLE charges ADD COLUMN IF NOT EXISTS medical_director_id varchar(36);
ALTER TABLE cpt4_code_mstr ADD COLUMN IF NOT EXISTS type_of_service varchar(2);
ALTER TABLE user_mstr ADD COLUMN IF NOT EXISTS mi varchar(1);
-- An account (113 MITAREXAccount) with its active budget plan.
ALTER TABLE accounts ADD COLUMN IF NOT EXISTS acct_nbr varchar(20);
ALTER TABLE accounts ADD COLUMN IF NOT EXISTS credit_rating varchar(2);
ALTER TABLE accounts ADD COLUMN IF NOT EXISTS row_timestamp timestamp DEFAULT now();
CREATE TABLE IF NOT EXISTS accounts_budget (
    acct_id                  varchar(36),
    active_ind               char(1),
    budget_start_date        varchar(8),
    budget_delinquent_date   varchar(8),
    budget_due_date          varchar(8),
    budget_num_payments      integer,
    budget_payment_amt       numeric(19,2),
    budget_termination_date  varchar(8),
    budget_remaining_amt     numeric(19,2),
    budget_cycle             varchar(10),
    budget_type              varchar(2),
    row_timestamp            timestamp DEFAULT now()
);
