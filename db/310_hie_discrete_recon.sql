-- The HIE discrete-data reconciliation dialog (058, GalraNo.Hie.Discrete): the patient's documents listed by
-- person and practice, the reconciliations run on a document, and alerts sent to other providers.
ALTER TABLE hie_document ADD COLUMN IF NOT EXISTS person_id varchar(36);
ALTER TABLE hie_document ADD COLUMN IF NOT EXISTS practice_id varchar(4);
ALTER TABLE hie_document ADD COLUMN IF NOT EXISTS external_rec_id varchar(255);
ALTER TABLE hie_document ADD COLUMN IF NOT EXISTS description varchar(255);
ALTER TABLE hie_document ADD COLUMN IF NOT EXISTS deprecated_ind char(1);
ALTER TABLE hie_document ADD COLUMN IF NOT EXISTS on_demand_ind char(1);
ALTER TABLE hie_document ADD COLUMN IF NOT EXISTS snapshot_ind char(1);
ALTER TABLE hie_document ADD COLUMN IF NOT EXISTS create_timestamp timestamp;

CREATE TABLE IF NOT EXISTS hie_reconciliation (
    reconciliation_id    uuid          NOT NULL PRIMARY KEY,
    hie_document_id      uuid          NOT NULL,
    reconciliation_date  timestamp,
    user_name            varchar(100)
);

CREATE TABLE IF NOT EXISTS hie_provider_alert (
    alert_id          uuid          NOT NULL PRIMARY KEY,
    practice_id       varchar(4),
    person_id         varchar(36),
    sender_user_id    varchar(36),
    recipient         varchar(100),
    alert_text        text,
    create_timestamp  timestamp
);
