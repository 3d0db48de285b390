-- Eligibility and referral responses (100 EligibilityReferral: frmBatchEligibility.InsertEligRefResponse,
-- frmNewReferralEntry; read back by MITAREXEligRef.MMShowXMLResponse): one row a response, naming its image.
CREATE TABLE IF NOT EXISTS elig_ref_responses (
    transaction_id varchar(255),
    response_id varchar(255),
    batch_id varchar(255),
    practice_id varchar(255),
    inquiry_type varchar(255),
    response_status varchar(255),
    image_id varchar(255),
    trans_5010_ind varchar(1),
    created_by integer,
    modified_by integer,
    modify_timestamp timestamp
);
