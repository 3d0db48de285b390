-- A statement as the STATEMENTS handler (138) saves it (GaldaRelStatement): portal_statement (db/300) gets
-- the portal person (PIN), the guarantor's name and amount due read from the statement file, and the statement file
-- itself (on the portal server, the HTML it is shown as); its readers read each column into the property of that name.
ALTER TABLE portal_statement ADD COLUMN IF NOT EXISTS pin_guid varchar(36);
ALTER TABLE portal_statement ADD COLUMN IF NOT EXISTS patient_name varchar(255);
ALTER TABLE portal_statement ADD COLUMN IF NOT EXISTS amount_due varchar(30);
ALTER TABLE portal_statement ADD COLUMN IF NOT EXISTS statement_file text;
