-- 277 claim-status import (GalraNo.Epm.Components.Claims.Status): one claim_status row per converted
-- transaction, a claim_status_claim row per claim in it, and a claim_status_claim_data row per
-- status code of a claim or service line (ids are GUID text; amounts and dates as the file gives them).
CREATE TABLE IF NOT EXISTS claim_status (
    cs_id varchar(36) PRIMARY KEY,
    transaction_id varchar(36),
    payer varchar(254),
    payer_qualifier varchar(30),
    payer_definition varchar(254),
    payer_value varchar(30),
    requester varchar(254),
    requester_qualifier varchar(30),
    requester_definition varchar(254),
    requester_value varchar(30),
    provider varchar(254),
    provider_qualifier varchar(30),
    provider_definition varchar(254),
    provider_value varchar(30),
    claim_version varchar(10),
    patient_account_nbr varchar(50),
    practice_id varchar(4),
    enc_nbr varchar(20)
);

CREATE TABLE IF NOT EXISTS claim_status_claim (
    csc_id varchar(36) PRIMARY KEY,
    transaction_id varchar(36),
    ref_trans_trace_nbr varchar(50),
    practice_name varchar(100),
    enc_id varchar(36),
    payers_claim_nbr varchar(50),
    claim_statement_per_start varchar(30),
    status_info_effective_date varchar(30),
    total_claim_charge_amt varchar(18),
    claim_payment_amt varchar(18),
    payment_date varchar(30),
    payment_method varchar(50),
    check_issue_date varchar(30),
    check_nbr varchar(30),
    billing_type varchar(10),
    med_rec_id_nbr varchar(50),
    claim_id varchar(36),
    text_message varchar(264),
    cs_id varchar(36)
);

CREATE TABLE IF NOT EXISTS claim_status_claim_data (
    cscd_id varchar(36) PRIMARY KEY,
    transaction_id varchar(36),
    ref_trans_trace_nbr varchar(50),
    category_code varchar(10),
    code varchar(10),
    category_def varchar(254),
    location varchar(50),
    value varchar(50),
    task_id_1 varchar(36),
    task_id_2 varchar(36),
    task_id_3 varchar(36),
    payers_claim_nbr varchar(50)
);
