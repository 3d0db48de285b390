-- Reports: the document-imaging tables that the ICS report definitions (022) read, plainest form.
CREATE TABLE IF NOT EXISTS batch (
    batch_id uuid NOT NULL PRIMARY KEY,
    description varchar(255),
    status varchar(12),
    practice_id varchar(4),
    create_timestamp timestamp,
    create_timestamp_tz smallint,
    created_by integer,
    modify_timestamp timestamp,
    modify_timestamp_tz smallint,
    modified_by integer,
    delete_ind char(1) DEFAULT 'N'
);
CREATE TABLE IF NOT EXISTS document (
    document_id uuid NOT NULL PRIMARY KEY,
    batch_id uuid,
    doc_number integer,
    delete_ind char(1) DEFAULT 'N'
);
CREATE TABLE IF NOT EXISTS page (
    page_id uuid NOT NULL PRIMARY KEY,
    document_id uuid,
    image_count integer,
    delete_ind char(1) DEFAULT 'N'
);
