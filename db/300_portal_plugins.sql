-- Tables that the portal plug-ins (140) read: merges of person records and patients' recalls not yet
-- sent to the portal (sent_ind 'N').
CREATE TABLE IF NOT EXISTS person_merge (
    row_id          varchar(36) NOT NULL PRIMARY KEY,
    keep_person_id  varchar(36) NOT NULL,
    drop_person_id  varchar(36) NOT NULL,
    nx_practice_id  varchar(36),
    merge_date      timestamp,
    sent_ind        char(1)     NOT NULL DEFAULT 'N'
);

CREATE TABLE IF NOT EXISTS patient_recall (
    row_id          varchar(36) NOT NULL PRIMARY KEY,
    person_id       varchar(36) NOT NULL,
    nx_practice_id  varchar(36),
    recall_plan     varchar(100),
    recall_date     timestamp   NOT NULL,
    sent_ind        char(1)     NOT NULL DEFAULT 'N'
);

-- Statements printed by the practice and waiting for the portal; their image is a zipped statement file.
CREATE TABLE IF NOT EXISTS portal_statement (
    row_id              varchar(36) NOT NULL PRIMARY KEY,
    delete_ind          char(1)     NOT NULL DEFAULT 'N',
    created_by          varchar(36),
    create_timestamp    timestamp   DEFAULT now(),
    modified_by         varchar(36),
    modify_timestamp    timestamp   DEFAULT now(),
    guarantor_id        varchar(36),
    image_id            varchar(36),
    nx_practice_guid    varchar(36),
    paper_statement_flag char(1)    NOT NULL DEFAULT 'N'
);

ALTER TABLE nx_emr_image ADD COLUMN IF NOT EXISTS file_data bytea;

-- What went wrong at a queued message's last failed attempt.
ALTER TABLE message_queue ADD COLUMN IF NOT EXISTS error_message text;

-- The portal's external id (PHR generation) and the interface engine's event subscriptions.
CREATE TABLE IF NOT EXISTS external_id (
    external_id      varchar(36)  NOT NULL PRIMARY KEY,
    external_system  varchar(100) NOT NULL
);

CREATE TABLE IF NOT EXISTS rosetta_event_subscription (
    event_name  varchar(100) NOT NULL,
    subscriber  varchar(100) NOT NULL,
    PRIMARY KEY (event_name, subscriber)
);

-- Approved PAQ documents waiting for the portal (export_status 'P'), and how their export ended.
CREATE TABLE IF NOT EXISTS paq_document_export (
    document_id      varchar(36)  NOT NULL PRIMARY KEY,
    nx_practice_id   varchar(36),
    person_id        varchar(36),
    export_status    char(1)      NOT NULL DEFAULT 'P',
    export_comment   text,
    export_timestamp timestamp,
    create_timestamp timestamp    DEFAULT now()
);

-- Workflow task and message categories that the export settings save.
CREATE TABLE IF NOT EXISTS workflow_task_category (
    row_id varchar(36) NOT NULL PRIMARY KEY, name varchar(100), delete_ind char(1) DEFAULT 'N',
    created_by varchar(36), create_timestamp timestamp, modified_by varchar(36), modify_timestamp timestamp
);

CREATE TABLE IF NOT EXISTS message_category (
    row_id varchar(36) NOT NULL PRIMARY KEY, name varchar(100), delete_ind char(1) DEFAULT 'N',
    created_by varchar(36), create_timestamp timestamp, modified_by varchar(36), modify_timestamp timestamp
);

-- Template sets and their recurring assignments to patients.
CREATE TABLE IF NOT EXISTS template_set (
    row_id varchar(36) NOT NULL PRIMARY KEY, name varchar(100), nx_practice_id varchar(36), delete_ind char(1) DEFAULT 'N',
    created_by varchar(36), create_timestamp timestamp, modified_by varchar(36), modify_timestamp timestamp
);

CREATE TABLE IF NOT EXISTS template_assignment (
    row_id varchar(36) NOT NULL PRIMARY KEY, template_set_id varchar(36) NOT NULL, person_id varchar(36),
    nx_practice_id varchar(36), recurrence_days integer NOT NULL DEFAULT 0, next_recurrence_date timestamp,
    delete_ind char(1) DEFAULT 'N', created_by varchar(36), create_timestamp timestamp, modified_by varchar(36), modify_timestamp timestamp
);

-- The export audit: items to go (export_status 0) or gone to the portal, and the medications' initial load.
CREATE TABLE IF NOT EXISTS export_audit (
    row_id                varchar(36)  NOT NULL PRIMARY KEY,
    uniq_id               varchar(36)  NOT NULL,
    item_type             varchar(40)  NOT NULL DEFAULT '',
    export_type           integer      NOT NULL DEFAULT 0,
    export_status         integer      NOT NULL DEFAULT 0,
    item_create_timestamp timestamp,
    item_modify_timestamp timestamp,
    nx_practices_list     text,
    create_timestamp      timestamp
);

-- Patients' medications, the site's drug list and pharmacies, sent to the portal.
CREATE TABLE IF NOT EXISTS portal_patient_medication (
    row_id varchar(36) NOT NULL PRIMARY KEY, name varchar(255), nx_patient_id varchar(36), nx_practice_id varchar(36),
    medication_id varchar(36), sig varchar(255), start_date timestamp, stop_date timestamp, delete_ind char(1) NOT NULL DEFAULT 'N',
    created_by varchar(36), create_timestamp timestamp, modified_by varchar(36), modify_timestamp timestamp DEFAULT now()
);

CREATE TABLE IF NOT EXISTS medication_definition (
    row_id varchar(36) NOT NULL PRIMARY KEY, name varchar(255), delete_ind char(1) NOT NULL DEFAULT 'N',
    created_by varchar(36), create_timestamp timestamp, modified_by varchar(36), modify_timestamp timestamp DEFAULT now()
);

CREATE TABLE IF NOT EXISTS pharmacy_definition (
    row_id varchar(36) NOT NULL PRIMARY KEY, name varchar(255), nx_practice_id varchar(36), delete_ind char(1) NOT NULL DEFAULT 'N',
    created_by varchar(36), create_timestamp timestamp, modified_by varchar(36), modify_timestamp timestamp DEFAULT now()
);

-- Appointment reminders: the practices' settings, the appointments' resources, chosen templates and
-- what was sent.
CREATE TABLE IF NOT EXISTS practice_as (
    row_id varchar(36) NOT NULL PRIMARY KEY, name varchar(100), is_selected char(1) NOT NULL DEFAULT 'N',
    reminder_interval integer NOT NULL DEFAULT 24, delete_ind char(1) NOT NULL DEFAULT 'N',
    created_by varchar(36), create_timestamp timestamp, modified_by varchar(36), modify_timestamp timestamp
);

CREATE TABLE IF NOT EXISTS appointment_members (
    row_id varchar(36) NOT NULL PRIMARY KEY, appointment_id varchar(36) NOT NULL, physician_id varchar(36),
    delete_ind char(1) NOT NULL DEFAULT 'N', created_by varchar(36), create_timestamp timestamp, modified_by varchar(36), modify_timestamp timestamp
);

CREATE TABLE IF NOT EXISTS appt_notification_xref (
    row_id varchar(36) NOT NULL PRIMARY KEY, appointment_id varchar(36) NOT NULL, nx_practice_id varchar(36),
    html_template_id varchar(36), plain_text_template_id varchar(36), sms_template_id varchar(36),
    delete_ind char(1) NOT NULL DEFAULT 'N', created_by varchar(36), create_timestamp timestamp, modified_by varchar(36), modify_timestamp timestamp
);

CREATE TABLE IF NOT EXISTS appointment_export_audit (
    appointment_id varchar(36) NOT NULL PRIMARY KEY, reminder_sent_ind char(1) NOT NULL DEFAULT 'N', export_timestamp timestamp
);

ALTER TABLE nx_appointment ADD COLUMN IF NOT EXISTS modify_timestamp timestamp DEFAULT now();

-- Persons a practice chose to enroll on the portal (status 0 pending, 1 processing, 2 complete, -1 refused)
-- and the enrollments written for them.
CREATE TABLE IF NOT EXISTS ngweb_auto_enroll (
    row_id varchar(36) NOT NULL PRIMARY KEY, person_id varchar(36) NOT NULL, nx_practice_id varchar(36),
    test_ind char(1) NOT NULL DEFAULT 'N', email_override char(1) NOT NULL DEFAULT 'N', user_name varchar(50), password varchar(50),
    security_question_id integer NOT NULL DEFAULT 0, security_question_answer varchar(50), forgot_password_question varchar(255),
    forgot_password_answer varchar(50), status integer NOT NULL DEFAULT 0, status_message varchar(255), processed_timestamp timestamp,
    delete_ind char(1) NOT NULL DEFAULT 'N', created_by varchar(36), create_timestamp timestamp DEFAULT now(), modified_by varchar(36), modify_timestamp timestamp
);

CREATE TABLE IF NOT EXISTS ngweb_enrollment (
    row_id varchar(36) NOT NULL PRIMARY KEY, person_id varchar(36) NOT NULL, nx_practice_id varchar(36), user_name varchar(50),
    email_address varchar(255), created_by varchar(36), create_timestamp timestamp
);

ALTER TABLE person ADD COLUMN IF NOT EXISTS first_name varchar(60);
ALTER TABLE person ADD COLUMN IF NOT EXISTS last_name varchar(60);
ALTER TABLE person ADD COLUMN IF NOT EXISTS email_address varchar(255);

-- Mails scheduled for later delivery, whose chart they go to, and their attachments.
ALTER TABLE nx_communication ADD COLUMN IF NOT EXISTS delivery_date timestamp;
ALTER TABLE nx_communication ADD COLUMN IF NOT EXISTS sent_when timestamp;
ALTER TABLE nx_communication ADD COLUMN IF NOT EXISTS chart_type integer;

CREATE TABLE IF NOT EXISTS nx_comm_attachment (
    row_id varchar(36) NOT NULL PRIMARY KEY, communication_id varchar(36) NOT NULL, file_name varchar(255), sent_when timestamp,
    delete_ind char(1) NOT NULL DEFAULT 'N', created_by varchar(36), create_timestamp timestamp, modified_by varchar(36), modify_timestamp timestamp
);

-- PHR generation: requests (status 0 pending), the records' kind and request, notes on processor runs,
-- disclosures of health information, the practices' portal features and persons' addresses.
CREATE TABLE IF NOT EXISTS phr_request (
    row_id varchar(36) NOT NULL PRIMARY KEY, nx_practice_id varchar(36), person_id varchar(36), proxy_id varchar(36),
    status integer NOT NULL DEFAULT 0, last_error_message varchar(1000), delete_ind char(1) NOT NULL DEFAULT 'N',
    created_by varchar(36), create_timestamp timestamp DEFAULT now(), modified_by varchar(36), modify_timestamp timestamp
);

ALTER TABLE nx_phr_document ADD COLUMN IF NOT EXISTS request_id varchar(36);
ALTER TABLE nx_phr_document ADD COLUMN IF NOT EXISTS document_type integer;

CREATE TABLE IF NOT EXISTS nx_object_note (
    row_id varchar(36) NOT NULL PRIMARY KEY, object_id varchar(36), note_type integer, note_text text,
    created_by varchar(36), create_timestamp timestamp
);

CREATE TABLE IF NOT EXISTS phi_log (
    row_id varchar(36) NOT NULL PRIMARY KEY, enterprise_id varchar(36), practice_id varchar(36), person_id varchar(36),
    proxy_id varchar(36), address_id varchar(36), phr_mode integer, rendering_provider_id varchar(36),
    supervising_provider_id varchar(36), created_by varchar(36), create_timestamp timestamp
);

CREATE TABLE IF NOT EXISTS brilelix_practice_web_settings (
    row_id varchar(36) NOT NULL PRIMARY KEY, practice_id varchar(36), description varchar(100),
    enabled char(1) NOT NULL DEFAULT 'N', delete_ind char(1) NOT NULL DEFAULT 'N'
);

CREATE TABLE IF NOT EXISTS nx_person_address (
    row_id varchar(36) NOT NULL PRIMARY KEY, person_id varchar(36), address_line1 varchar(100), city varchar(60),
    state varchar(20), zip_code varchar(20), delete_ind char(1) NOT NULL DEFAULT 'N'
);

ALTER TABLE nx_patient_encounter ADD COLUMN IF NOT EXISTS rendering_provider_id varchar(36);
ALTER TABLE nx_patient_encounter ADD COLUMN IF NOT EXISTS supervisor_provider_id varchar(36);
