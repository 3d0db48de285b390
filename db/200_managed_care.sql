-- Managed care (113 BusinessModel, MITAREXManagedCare): the patient's payers, the encounter's
-- payers, payer contracts, the providers linked to them, their fee schedules and the diagnoses a
-- fee schedule requires.
CREATE TABLE IF NOT EXISTS person_payer (
    person_payer_id  varchar(36) PRIMARY KEY,
    person_id        varchar(36),
    payer_id         uuid,
    payer_name       varchar(40),
    cob              varchar(1)
);
CREATE TABLE IF NOT EXISTS encounter_payer (
    enc_id           varchar(36),
    person_payer_id  varchar(36),
    payer_id         uuid,
    cob              integer
);
CREATE TABLE IF NOT EXISTS contract_mstr (
    contract_id              varchar(36) PRIMARY KEY,
    description              varchar(60),
    eff_date                 date,
    exp_date                 date,
    percent_par              varchar(10),
    percent_nonpar           varchar(10),
    refer_ind                char(1),
    auth_ind                 char(1),
    capitation_ind           char(1),
    hcfa_ind                 char(1),
    copay_ind                char(1),
    deductible_ind           char(1),
    auto_adj_ind             char(1),
    auto_adj_tran_id         varchar(36),
    pos_adj_ind              char(1),
    blank_rendering_as_par   char(1),
    transfer_nonpar_bal_ind  char(1),
    build_level_edits_ind    char(1)
);
CREATE TABLE IF NOT EXISTS contract_links (
    practice_id  varchar(4),
    contract_id  varchar(36),
    payer_id     varchar(36),
    provider_id  varchar(36)
);
CREATE TABLE IF NOT EXISTS fee_schedules (
    contract_id                  varchar(36),
    contract_exception_detail_id varchar(36),
    cpt4_code_id                 varchar(10),
    eff_date                     date,
    exp_date                     date,
    allowed_amt_par              numeric(19,2),
    reimbursed_amt_par           numeric(19,2),
    reimbursed_amt_nonpar        numeric(19,2),
    percent_nonpar               numeric(9,2),
    percent_par                  numeric(9,2),
    copay_amt                    numeric(19,2),
    capitation_ind               char(1),
    hcfa_ind                     char(1),
    refer_ind                    char(1),
    auth_ind                     char(1)
);
CREATE TABLE IF NOT EXISTS fee_schedule_diags (
    contract_id     varchar(36),
    cpt4_code_id    varchar(10),
    icd9cm_code_id  varchar(10)
);
