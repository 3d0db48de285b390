-- Authorizations (100 EligibilityReferral, frmNewReferralEntry): the authorization a certified referral
-- response adds for the patient and payer.
CREATE TABLE IF NOT EXISTS authorizations (
    start_date varchar(8),
    end_date varchar(8),
    encounters integer,
    provider_id varchar(255),
    description text,
    referral_nbr varchar(255),
    auth_code_id varchar(255),
    practice_id varchar(255),
    insured_person_id varchar(255),
    payer_id varchar(255),
    person_id varchar(255),
    person_payer_id varchar(255),
    referral_ind varchar(1),
    auth_code varchar(255),
    created_by integer,
    modified_by integer,
    modify_timestamp timestamp
);
