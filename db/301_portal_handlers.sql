-- The portal's message handlers (138) and the portal objects written for them in GalraNo.NextMD:
-- enrolments, file attachments, medication export audit, recall letters, bulk-mail recipients, audit log
-- types, payment providers, PHR requests' provider and practice (phr_request of 300_portal_plugins.sql),
-- side-board items, documents, mail assignments and recipients' groups, template sets and EPM accounts.
-- Loads after 300_portal_plugins.sql, whose tables it extends.
CREATE TABLE IF NOT EXISTS nx_enrollment (
    row_id           varchar(36) NOT NULL PRIMARY KEY,
    nx_practice_id   varchar(36),
    person_id        varchar(36),
    status           integer,
    delete_ind       char(1) DEFAULT 'N',
    created_by       varchar(36),
    create_timestamp timestamp,
    modified_by      varchar(36),
    modify_timestamp timestamp
);

CREATE TABLE IF NOT EXISTS nx_file_attachment (
    row_id           varchar(36) NOT NULL PRIMARY KEY,
    file_name        varchar(255),
    directory        integer,
    file_buffer      text,
    modified_by      varchar(36),
    modify_timestamp timestamp
);

CREATE TABLE IF NOT EXISTS nx_export_audit (
    nx_practice_id   varchar(36),
    person_id        varchar(36),
    medication_id    varchar(36),
    export_status    integer,
    create_timestamp timestamp
);

CREATE TABLE IF NOT EXISTS nx_patient_recall (
    row_id         varchar(36) NOT NULL PRIMARY KEY,
    read_timestamp timestamp
);

CREATE TABLE IF NOT EXISTS nx_bulk_email_recipient (
    row_id                 varchar(36) NOT NULL PRIMARY KEY,
    comm_id                varchar(36),
    report_id              varchar(36),
    person_id              varchar(36),
    nx_practice_id         varchar(36),
    read_ind               char(1),
    last_message_timestamp timestamp,
    create_timestamp       timestamp
);

CREATE TABLE IF NOT EXISTS nx_audit_log_type (
    row_id           varchar(36) NOT NULL PRIMARY KEY,
    description      varchar(255),
    delete_ind       char(1) DEFAULT 'N',
    modify_timestamp timestamp
);

CREATE TABLE IF NOT EXISTS nx_payment_provider (
    row_id                  varchar(36) NOT NULL PRIMARY KEY,
    name                    varchar(100),
    nx_practice_id          varchar(36),
    merchant_account_number varchar(60),
    delete_ind              char(1) DEFAULT 'N',
    modify_timestamp        timestamp
);

ALTER TABLE phr_request ADD COLUMN IF NOT EXISTS provider_id varchar(36);
ALTER TABLE phr_request ADD COLUMN IF NOT EXISTS practice_id varchar(36);
ALTER TABLE phr_request ADD COLUMN IF NOT EXISTS request_date timestamp;

CREATE TABLE IF NOT EXISTS nx_patient_data_item (
    row_id           varchar(36) NOT NULL PRIMARY KEY,
    account_id       varchar(36),
    item_id          varchar(36),
    item_type        integer,
    item_status      integer,
    delete_ind       char(1) DEFAULT 'N',
    created_by       varchar(36),
    create_timestamp timestamp,
    modified_by      varchar(36),
    modify_timestamp timestamp
);

CREATE TABLE IF NOT EXISTS nx_document_file (
    row_id      varchar(36) NOT NULL PRIMARY KEY,
    doc_guid    varchar(36),
    external_id varchar(36)
);

CREATE TABLE IF NOT EXISTS nx_patient_document (
    row_id         varchar(36) NOT NULL PRIMARY KEY,
    doc_guid       varchar(36),
    nx_patient_id  varchar(36),
    nx_practice_id varchar(36)
);

CREATE TABLE IF NOT EXISTS nx_document_action (
    row_id           varchar(36) NOT NULL PRIMARY KEY,
    emr_doc_id       varchar(36),
    person_id        varchar(36),
    create_timestamp timestamp
);

CREATE TABLE IF NOT EXISTS nx_comm_assignment (
    communication_id varchar(36),
    patient_id       varchar(36),
    attachment_id    varchar(36)
);

CREATE TABLE IF NOT EXISTS user_group_members (
    group_id varchar(36),
    user_id  varchar(36)
);

CREATE TABLE IF NOT EXISTS security_group_members (
    group_id varchar(36),
    user_id  varchar(36)
);

CREATE TABLE IF NOT EXISTS ngweb_report_results (
    report_id varchar(36),
    person_id varchar(36)
);

CREATE TABLE IF NOT EXISTS user_routing_rules (
    list_id   varchar(36),
    user_id   varchar(36),
    user_name varchar(100)
);

CREATE TABLE IF NOT EXISTS nx_template_set (
    row_id          varchar(36) NOT NULL PRIMARY KEY,
    prepopulate_ind char(1) DEFAULT 'N'
);
-- db/260 makes the table first, without the column.
ALTER TABLE nx_template_set ADD COLUMN IF NOT EXISTS prepopulate_ind char(1) DEFAULT 'N';

CREATE TABLE IF NOT EXISTS nx_template_set_member (
    row_id          varchar(36) NOT NULL PRIMARY KEY,
    template_set_id varchar(36),
    emr_template_id varchar(36)
);

CREATE TABLE IF NOT EXISTS accounts (
    acct_id     varchar(36) NOT NULL PRIMARY KEY,
    guar_id     varchar(36),
    practice_id varchar(4)
);


ALTER TABLE nx_appointment ADD COLUMN IF NOT EXISTS cancel_reason_id varchar(36);
ALTER TABLE nx_appointment ADD COLUMN IF NOT EXISTS cancelled_by varchar(36);
ALTER TABLE person ADD COLUMN IF NOT EXISTS address_line_1 varchar(55);
ALTER TABLE person ADD COLUMN IF NOT EXISTS address_line_2 varchar(55);
ALTER TABLE person ADD COLUMN IF NOT EXISTS city varchar(35);
ALTER TABLE person ADD COLUMN IF NOT EXISTS state varchar(3);
ALTER TABLE person ADD COLUMN IF NOT EXISTS zip varchar(10);
ALTER TABLE enterprise ADD COLUMN IF NOT EXISTS notification_sent_ind char(1) DEFAULT 'N';

-- The medication-history messages of a patient as the mail-order network sent them (GalraNo.Erx Utility.AddMedHistory).
CREATE TABLE IF NOT EXISTS erx_med_history (
    person_id             varchar(36),
    part_index            integer,
    part_count            integer,
    message               text,
    received_date         timestamp,
    enrollment_type       varchar(30),
    sent_from             varchar(100),
    relates_to_message_id varchar(36)
);
