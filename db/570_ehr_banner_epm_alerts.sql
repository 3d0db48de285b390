-- The EHR patient banner (009) with the EPM alerts on: the account alerts of the patient's guarantor, whose account
-- it finds by the guarantor and the guarantor kind of the patient (accounts.guar_type, db/433).
ALTER TABLE patient ADD COLUMN IF NOT EXISTS guar_type varchar(1);
