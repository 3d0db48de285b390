-- A portal system as the SYNC_SYS handler and the site's first login save it (GaldaRelSystem):
-- portal_system (db/261) gets the name and audit columns the portal's other tables carry; its readers read
-- the id. Enterprises, practices with their portal links and patients' pharmacies go to tables that exist
-- (enterprise, practice, brilelix_practices, pharmacy_definition).
ALTER TABLE portal_system ADD COLUMN IF NOT EXISTS name varchar(100);
ALTER TABLE portal_system ADD COLUMN IF NOT EXISTS delete_ind char(1) NOT NULL DEFAULT 'N';
ALTER TABLE portal_system ADD COLUMN IF NOT EXISTS created_by varchar(36);
ALTER TABLE portal_system ADD COLUMN IF NOT EXISTS create_timestamp timestamp;
ALTER TABLE portal_system ADD COLUMN IF NOT EXISTS modified_by varchar(36);
ALTER TABLE portal_system ADD COLUMN IF NOT EXISTS modify_timestamp timestamp;
