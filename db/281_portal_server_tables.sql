-- The portal server's queue processors (210): legacy portal profiles (account locks), patients' documents
-- for the hospital's document service, the portal's audit rows and the practices' daily audit requests.
CREATE TABLE IF NOT EXISTS profile (
    person_id          varchar(36)  NOT NULL PRIMARY KEY,
    first_name         varchar(60),
    last_name          varchar(60),
    email_address      varchar(255),
    practice_id        varchar(36),
    account_locked_ind char(1)      DEFAULT 'N',
    lock_timestamp     timestamp
);

CREATE TABLE IF NOT EXISTS person_document (
    file_id          varchar(36)  NOT NULL PRIMARY KEY,
    person_id        varchar(36),
    nx_practice_id   varchar(36),
    first_name       varchar(60),
    last_name        varchar(60),
    file_type        varchar(10),
    file_data        bytea,
    create_timestamp timestamp
);

CREATE TABLE IF NOT EXISTS audit_message (
    row_id                varchar(36)  NOT NULL PRIMARY KEY,
    document_id           varchar(36),
    proxy_id              varchar(36),
    person_id             varchar(36),
    provider_id           varchar(36),
    audit_event_timestamp timestamp,
    log_type_id           varchar(36),
    nx_practice_id        varchar(36),
    note_value            text,
    created_by            varchar(36),
    create_timestamp      timestamp
);

CREATE TABLE IF NOT EXISTS audit_request (
    row_id            varchar(36) NOT NULL PRIMARY KEY,
    nx_practice_id    varchar(36),
    first_record      varchar(36),
    last_record       varchar(36),
    audit_date        varchar(8),
    number_of_records integer,
    create_timestamp  timestamp
);
