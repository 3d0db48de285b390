-- Eligibility and referral error log (100 EligibilityReferral, modEligRef): one row an error of a request.
CREATE TABLE IF NOT EXISTS elig_ref_log (
    log_id varchar(255),
    hin varchar(255),
    practice_id varchar(255),
    payer_id varchar(255),
    dependent_id varchar(255),
    elig_ref_type_ind varchar(255),
    error_msg text,
    sub_function varchar(255),
    error_module varchar(255),
    response_id varchar(255),
    created_by integer,
    create_timestamp timestamp,
    modified_by integer,
    modify_timestamp timestamp
);
