-- The person lookup and user settings managers (GalraNo.Manager.PersonLookup, GalraNo.Manager.UserSettings):
-- what their reads take beyond the earlier files. (The audit reporting manager reads audit_event,
-- audit_data_trail, enterprise, practice and external_system as they stand.)

-- A patient's medical record number in its practice (FindByMedicalRecordNumber).
ALTER TABLE patient ADD COLUMN IF NOT EXISTS med_rec_nbr varchar(12);

-- EPM user preferences, one row a user: the columns the person lookup reads (GetSettings: people_lookup_limit).
CREATE TABLE IF NOT EXISTS epm_user_pref (
    user_id      integer     NOT NULL,
    user_pref_id varchar(36)
);
ALTER TABLE epm_user_pref ADD COLUMN IF NOT EXISTS people_lookup_limit integer;
