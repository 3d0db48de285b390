-- Patient-portal business objects (GalraNo.NextMD: messages, persons, texts, activity, documents...) and the
-- comm-service framework (095) that saves and reads them. Tables of db/100_portal_framework.sql stay as they are.

-- The messages waiting between a site and the portal server (GaldaRelMessageBase): E exported by the site,
-- I to be imported by it; the whole message as XML; archived (archive_ind Y) once it failed too often.
CREATE TABLE IF NOT EXISTS portal_message (
    row_id           varchar(36)  NOT NULL PRIMARY KEY,
    direction        char(1)      NOT NULL,
    message_type     varchar(100) NOT NULL,
    nx_practice_id   varchar(36),
    send_attempts    integer      NOT NULL DEFAULT 0,
    archive_ind      char(1)      NOT NULL DEFAULT 'N',
    error_message    text,
    message_xml      text         NOT NULL,
    created_by       varchar(36),
    create_timestamp timestamp,
    modified_by      varchar(36),
    modify_timestamp timestamp
);

-- Portal persons, their e-mail addresses and accounts (GalraNo.GaldaRel.Guardian).
CREATE TABLE IF NOT EXISTS nx_person (
    row_id           varchar(36)  NOT NULL PRIMARY KEY,
    first_name       varchar(60),
    last_name        varchar(60),
    middle_initial   varchar(1),
    salutation       varchar(20),
    phone            varchar(30),
    delete_ind       char(1)      DEFAULT 'N',
    created_by       varchar(36),
    create_timestamp timestamp,
    modified_by      varchar(36),
    modify_timestamp timestamp
);

CREATE TABLE IF NOT EXISTS nx_email_address (
    row_id              varchar(36)  NOT NULL PRIMARY KEY,
    person_id           varchar(36)  NOT NULL,
    email_address       varchar(255) NOT NULL,
    email_format        integer      NOT NULL DEFAULT 0,
    use_when_contacting char(1)      DEFAULT 'Y',
    account_email_ind   char(1)      DEFAULT 'N',
    delete_ind          char(1)      DEFAULT 'N'
);

CREATE TABLE IF NOT EXISTS nx_account (
    row_id     varchar(36)  NOT NULL PRIMARY KEY,
    person_id  varchar(36)  NOT NULL,
    user_name  varchar(100) NOT NULL,
    delete_ind char(1)      DEFAULT 'N'
);

-- EMR users as the portal objects save under them (EmrUser; the queue processors' service account).
CREATE TABLE IF NOT EXISTS nx_emr_user (
    row_id           varchar(36)  NOT NULL PRIMARY KEY,
    user_name        varchar(100),
    login_id         varchar(30),
    practice_id      varchar(4),
    enterprise_id    varchar(5),
    delete_ind       char(1)      DEFAULT 'N',
    created_by       varchar(36),
    create_timestamp timestamp,
    modified_by      varchar(36),
    modify_timestamp timestamp
);

-- A practice's texts and e-mail templates by text id (GaldaRelPracticeWebText).
CREATE TABLE IF NOT EXISTS practice_web_text (
    row_id         varchar(36) NOT NULL PRIMARY KEY,
    nx_practice_id varchar(36) NOT NULL,
    text_id        integer     NOT NULL,
    text_value     text,
    delete_ind     char(1)     DEFAULT 'N'
);

-- The sites' connections under an enterprise id and the duplicate-id warning sent (ClientActivity).
CREATE TABLE IF NOT EXISTS client_activity (
    row_id                     varchar(36)  NOT NULL PRIMARY KEY,
    nx_enterprise_id           varchar(36)  NOT NULL,
    machine_name               varchar(100),
    ip_address                 varchar(60),
    last_connect               timestamp,
    primary_notification_email varchar(255),
    notification_sent          char(1)      DEFAULT 'N',
    notification_timestamp     timestamp
);

-- Portal activity exported to the sites (MessagingExportService).
CREATE TABLE IF NOT EXISTS nx_enroll_request (
    row_id         varchar(36) NOT NULL PRIMARY KEY,
    nx_practice_id varchar(36),
    temp_person_id varchar(36)
);

CREATE TABLE IF NOT EXISTS nx_appointment_request (
    row_id         varchar(36) NOT NULL PRIMARY KEY,
    nx_practice_id varchar(36),
    patient_id     varchar(36),
    request_text   text
);

CREATE TABLE IF NOT EXISTS nx_appointment (
    row_id         varchar(36)  NOT NULL PRIMARY KEY,
    nx_practice_id varchar(36),
    person_id      varchar(36),
    appt_date      timestamp,
    description    varchar(255)
);

CREATE TABLE IF NOT EXISTS nx_communication (
    row_id         varchar(36)  NOT NULL PRIMARY KEY,
    nx_practice_id varchar(36),
    person_id      varchar(36),
    subject        varchar(255),
    body           text
);

CREATE TABLE IF NOT EXISTS nx_med_renewal (
    row_id          varchar(36) NOT NULL PRIMARY KEY,
    nx_practice_id  varchar(36),
    nx_patient_id   varchar(36),
    alt_pharmacy_id varchar(36)
);

CREATE TABLE IF NOT EXISTS nx_med_renewal_item (
    row_id          varchar(36)  NOT NULL PRIMARY KEY,
    renewal_id      varchar(36)  NOT NULL,
    medication_name varchar(255)
);

CREATE TABLE IF NOT EXISTS nx_phr_document (
    row_id           varchar(36) NOT NULL PRIMARY KEY,
    nx_practice_id   varchar(36),
    person_id        varchar(36),
    document_xml     text,
    create_timestamp timestamp
);

-- The portal ids and e-mail settings of a practice (GaldaRelPractice) and a site's connection (GaldaRelEnterprise).
ALTER TABLE practice ADD COLUMN IF NOT EXISTS nx_enterprise_id varchar(36);
ALTER TABLE practice ADD COLUMN IF NOT EXISTS nx_system_id varchar(36);
ALTER TABLE practice ADD COLUMN IF NOT EXISTS home_link_url varchar(255);
ALTER TABLE practice ADD COLUMN IF NOT EXISTS from_email varchar(255);
ALTER TABLE practice ADD COLUMN IF NOT EXISTS email_alias varchar(100);
ALTER TABLE enterprise ADD COLUMN IF NOT EXISTS client_service_version varchar(30);
ALTER TABLE enterprise ADD COLUMN IF NOT EXISTS last_connect_timestamp timestamp;
