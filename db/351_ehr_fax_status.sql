-- 142's dialogs: the stamps that the fax status and diagnosis search dialogs write with each user preference
-- item, and the failure reason that the fax status list shows for each fax.
ALTER TABLE user_pref ADD COLUMN IF NOT EXISTS created_by integer;
ALTER TABLE user_pref ADD COLUMN IF NOT EXISTS create_timestamp timestamp;
ALTER TABLE user_pref ADD COLUMN IF NOT EXISTS modified_by integer;
ALTER TABLE user_pref ADD COLUMN IF NOT EXISTS modify_timestamp timestamp;
ALTER TABLE fax_result ADD COLUMN IF NOT EXISTS failure_reason varchar(255);
