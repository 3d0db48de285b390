-- The portal server's queue processors (210): appointment reminders, unread-mail notices, account unlocks,
-- inactive-site notices and posted PDF records (GalraNo.NextMD's EPMAppointment, GaldaRelCommunication,
-- NGWebAccount, GaldaRelEnterprise and PHRDocument).
ALTER TABLE nx_appointment ADD COLUMN IF NOT EXISTS status varchar(20);
ALTER TABLE nx_appointment ADD COLUMN IF NOT EXISTS nx_location_id varchar(36);
ALTER TABLE nx_appointment ADD COLUMN IF NOT EXISTS provider_id varchar(36);
ALTER TABLE nx_appointment ADD COLUMN IF NOT EXISTS notification_sent_ind char(1) DEFAULT 'N';
ALTER TABLE nx_communication ADD COLUMN IF NOT EXISTS read_ind char(1) DEFAULT 'N';
ALTER TABLE nx_communication ADD COLUMN IF NOT EXISTS unread_notification_sent_ind char(1) DEFAULT 'N';
ALTER TABLE nx_account ADD COLUMN IF NOT EXISTS locked_ind char(1) DEFAULT 'N';
ALTER TABLE nx_account ADD COLUMN IF NOT EXISTS lock_timestamp timestamp;
ALTER TABLE enterprise ADD COLUMN IF NOT EXISTS primary_notification_email varchar(255);
ALTER TABLE enterprise ADD COLUMN IF NOT EXISTS secondary_notification_email varchar(255);
ALTER TABLE enterprise ADD COLUMN IF NOT EXISTS comm_server_machine_name varchar(100);
ALTER TABLE enterprise ADD COLUMN IF NOT EXISTS client_db_version varchar(30);
ALTER TABLE enterprise ADD COLUMN IF NOT EXISTS client_db_name varchar(100);
ALTER TABLE enterprise ADD COLUMN IF NOT EXISTS client_ip_address varchar(60);
ALTER TABLE enterprise ADD COLUMN IF NOT EXISTS notification_sent_ind char(1) DEFAULT 'N';
ALTER TABLE nx_phr_document ADD COLUMN IF NOT EXISTS document_pdf bytea;
