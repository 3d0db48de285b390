-- The chart items that the provider approval queue engine (269) reads through GalraNo.EMR.Data (documents, images,
-- notes, outside reports, their encounters), the lab-order sign-off comments of GalraNo.EMR.Lab.DAL and the short
-- names of HIE document formats.
ALTER TABLE patient_documents ADD COLUMN IF NOT EXISTS document_file varchar(260);
ALTER TABLE patient_documents ADD COLUMN IF NOT EXISTS file_format varchar(50);
ALTER TABLE patient_documents ADD COLUMN IF NOT EXISTS app_created_by varchar(50);
ALTER TABLE patient_documents ADD COLUMN IF NOT EXISTS created_by integer;
ALTER TABLE patient_documents ADD COLUMN IF NOT EXISTS create_timestamp timestamp;
ALTER TABLE patient_documents ADD COLUMN IF NOT EXISTS create_timestamp_tz integer;

CREATE TABLE IF NOT EXISTS patient_encounter (
    enc_id            uuid NOT NULL,
    enterprise_id     varchar(5),
    practice_id       varchar(4) NOT NULL,
    person_id         uuid,
    enc_timestamp     timestamp,
    enc_timestamp_tz  integer,
    PRIMARY KEY (enc_id, practice_id)
);

CREATE TABLE IF NOT EXISTS patient_images (
    image_id            uuid PRIMARY KEY,
    enterprise_id       varchar(5),
    practice_id         varchar(4),
    person_id           uuid,
    enc_id              uuid,
    image_file          varchar(260),
    image_desc          varchar(255),
    signoff_status      char(1),
    created_by          integer,
    create_timestamp    timestamp,
    create_timestamp_tz integer,
    modified_by         integer,
    modify_timestamp    timestamp,
    modify_timestamp_tz integer
);

CREATE TABLE IF NOT EXISTS patient_notes (
    note_id             uuid PRIMARY KEY,
    enterprise_id       varchar(5),
    practice_id         varchar(4),
    person_id           uuid,
    enc_id              uuid,
    table_name          varchar(100),
    field_name          varchar(100),
    signoff_status      char(1),
    created_by          integer,
    create_timestamp    timestamp,
    create_timestamp_tz integer,
    modified_by         integer,
    modify_timestamp    timestamp,
    modify_timestamp_tz integer
);

CREATE TABLE IF NOT EXISTS patient_reports (
    report_id           uuid PRIMARY KEY,
    enterprise_id       varchar(5),
    practice_id         varchar(4),
    person_id           uuid,
    enc_id              uuid,
    report_name         varchar(100),
    report_file         varchar(260),
    report_desc         varchar(255),
    signoff_status      char(1),
    created_by          integer,
    create_timestamp    timestamp,
    create_timestamp_tz integer,
    modified_by         integer,
    modify_timestamp    timestamp,
    modify_timestamp_tz integer
);

CREATE TABLE IF NOT EXISTS lab_order_signoff_comments (
    order_id            uuid NOT NULL,
    comment_text        varchar(2000),
    delegate_ind        char(1) DEFAULT 'N',
    provider_id         uuid,
    created_by          integer,
    create_timestamp    timestamp NOT NULL DEFAULT now(),
    create_timestamp_tz integer
);

CREATE TABLE IF NOT EXISTS hie_doc_format_mstr (
    doc_format    varchar(255) PRIMARY KEY,
    short_format  varchar(50) NOT NULL
);
