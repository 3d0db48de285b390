-- Tables of the portal's administration screens (055's models and their managers in GalraNo.NextMD.Managers):
-- routing rules and online profiles, EPM masters, notification templates, certificates, enrollment
-- requests, appointments and a patient's chart items. Every table carries the portal's base columns.

CREATE TABLE IF NOT EXISTS nx_routing_rule (
    row_id           varchar(36)  NOT NULL PRIMARY KEY,
    delete_ind       char(1)      NOT NULL DEFAULT 'N',
    created_by       varchar(36),
    create_timestamp timestamp    DEFAULT now(),
    modified_by      varchar(36),
    modify_timestamp timestamp    DEFAULT now(),
    name varchar(255),
    parent_id varchar(36),
    node_type int,
    node_object_id varchar(36),
    nx_practice_id varchar(36),
    practice_id varchar(36),
    description varchar(255),
    message_category int,
    is_realtime int,
    appointment_request_type int,
    available_to_enrolled_patients smallint,
    available_to_new_enrollment smallint,
    instruction_text text,
    no_reply smallint
);

CREATE TABLE IF NOT EXISTS nx_online_profile (
    row_id           varchar(36)  NOT NULL PRIMARY KEY,
    delete_ind       char(1)      NOT NULL DEFAULT 'N',
    created_by       varchar(36),
    create_timestamp timestamp    DEFAULT now(),
    modified_by      varchar(36),
    modify_timestamp timestamp    DEFAULT now(),
    name varchar(255),
    parent_id varchar(36),
    node_type int,
    node_object_id varchar(36),
    nx_practice_id varchar(36),
    practice_id varchar(36),
    description varchar(255),
    message_category int,
    is_realtime int,
    appointment_request_type int,
    available_to_enrolled_patients smallint,
    available_to_new_enrollment smallint,
    instruction_text text,
    no_reply smallint
);

CREATE TABLE IF NOT EXISTS nx_routing_rule_instruction (
    row_id           varchar(36)  NOT NULL PRIMARY KEY,
    delete_ind       char(1)      NOT NULL DEFAULT 'N',
    created_by       varchar(36),
    create_timestamp timestamp    DEFAULT now(),
    modified_by      varchar(36),
    modify_timestamp timestamp    DEFAULT now(),
    routing_node_id varchar(36),
    instruction_text text
);

CREATE TABLE IF NOT EXISTS nx_routing_pref (
    row_id           varchar(36)  NOT NULL PRIMARY KEY,
    delete_ind       char(1)      NOT NULL DEFAULT 'N',
    created_by       varchar(36),
    create_timestamp timestamp    DEFAULT now(),
    modified_by      varchar(36),
    modify_timestamp timestamp    DEFAULT now(),
    person_id varchar(36),
    nx_practice_id varchar(36),
    preference_type int,
    online_identity varchar(36),
    msg_sub_category varchar(36)
);

CREATE TABLE IF NOT EXISTS nx_location (
    row_id           varchar(36)  NOT NULL PRIMARY KEY,
    delete_ind       char(1)      NOT NULL DEFAULT 'N',
    created_by       varchar(36),
    create_timestamp timestamp    DEFAULT now(),
    modified_by      varchar(36),
    modify_timestamp timestamp    DEFAULT now(),
    name varchar(255),
    practice_id varchar(36),
    is_patient_schedulable smallint,
    phone varchar(40),
    address1 varchar(255),
    address2 varchar(255),
    city varchar(100),
    state varchar(40),
    zip varchar(20)
);

CREATE TABLE IF NOT EXISTS nx_epm_event (
    row_id           varchar(36)  NOT NULL PRIMARY KEY,
    delete_ind       char(1)      NOT NULL DEFAULT 'N',
    created_by       varchar(36),
    create_timestamp timestamp    DEFAULT now(),
    modified_by      varchar(36),
    modify_timestamp timestamp    DEFAULT now(),
    name varchar(255),
    description varchar(255),
    practice_id varchar(36)
);

CREATE TABLE IF NOT EXISTS nx_epm_resource (
    row_id           varchar(36)  NOT NULL PRIMARY KEY,
    delete_ind       char(1)      NOT NULL DEFAULT 'N',
    created_by       varchar(36),
    create_timestamp timestamp    DEFAULT now(),
    modified_by      varchar(36),
    modify_timestamp timestamp    DEFAULT now(),
    name varchar(255),
    description varchar(255),
    provider_id varchar(36),
    practice_id varchar(36)
);

CREATE TABLE IF NOT EXISTS nx_provider (
    row_id           varchar(36)  NOT NULL PRIMARY KEY,
    delete_ind       char(1)      NOT NULL DEFAULT 'N',
    created_by       varchar(36),
    create_timestamp timestamp    DEFAULT now(),
    modified_by      varchar(36),
    modify_timestamp timestamp    DEFAULT now(),
    name varchar(255),
    practice_id varchar(36)
);

CREATE TABLE IF NOT EXISTS nx_provider_class (
    row_id           varchar(36)  NOT NULL PRIMARY KEY,
    delete_ind       char(1)      NOT NULL DEFAULT 'N',
    created_by       varchar(36),
    create_timestamp timestamp    DEFAULT now(),
    modified_by      varchar(36),
    modify_timestamp timestamp    DEFAULT now(),
    name varchar(255),
    practice_id varchar(36)
);

CREATE TABLE IF NOT EXISTS nx_security_member (
    row_id           varchar(36)  NOT NULL PRIMARY KEY,
    delete_ind       char(1)      NOT NULL DEFAULT 'N',
    created_by       varchar(36),
    create_timestamp timestamp    DEFAULT now(),
    modified_by      varchar(36),
    modify_timestamp timestamp    DEFAULT now(),
    name varchar(255),
    practice_id varchar(36),
    is_group smallint
);

CREATE TABLE IF NOT EXISTS nx_security_group_member (
    row_id           varchar(36)  NOT NULL PRIMARY KEY,
    delete_ind       char(1)      NOT NULL DEFAULT 'N',
    created_by       varchar(36),
    create_timestamp timestamp    DEFAULT now(),
    modified_by      varchar(36),
    modify_timestamp timestamp    DEFAULT now(),
    group_id varchar(36),
    group_kind char(1),
    user_id varchar(36),
    practice_id varchar(36)
);

CREATE TABLE IF NOT EXISTS nx_appt_cancel_reason (
    row_id           varchar(36)  NOT NULL PRIMARY KEY,
    delete_ind       char(1)      NOT NULL DEFAULT 'N',
    created_by       varchar(36),
    create_timestamp timestamp    DEFAULT now(),
    modified_by      varchar(36),
    modify_timestamp timestamp    DEFAULT now(),
    name varchar(255),
    nx_practice_id varchar(36),
    description varchar(255)
);

CREATE TABLE IF NOT EXISTS nx_appt_status_history (
    row_id           varchar(36)  NOT NULL PRIMARY KEY,
    delete_ind       char(1)      NOT NULL DEFAULT 'N',
    created_by       varchar(36),
    create_timestamp timestamp    DEFAULT now(),
    modified_by      varchar(36),
    modify_timestamp timestamp    DEFAULT now(),
    appointment_id varchar(36),
    status varchar(40)
);

CREATE TABLE IF NOT EXISTS nx_appt_notification_config (
    row_id           varchar(36)  NOT NULL PRIMARY KEY,
    delete_ind       char(1)      NOT NULL DEFAULT 'N',
    created_by       varchar(36),
    create_timestamp timestamp    DEFAULT now(),
    modified_by      varchar(36),
    modify_timestamp timestamp    DEFAULT now(),
    name varchar(255),
    nx_practice_id varchar(36),
    event_id varchar(36),
    template_id varchar(36)
);

CREATE TABLE IF NOT EXISTS nx_appt_notification_resource (
    row_id           varchar(36)  NOT NULL PRIMARY KEY,
    delete_ind       char(1)      NOT NULL DEFAULT 'N',
    created_by       varchar(36),
    create_timestamp timestamp    DEFAULT now(),
    modified_by      varchar(36),
    modify_timestamp timestamp    DEFAULT now(),
    name varchar(255),
    nx_practice_id varchar(36),
    resource_id varchar(36)
);

CREATE TABLE IF NOT EXISTS nx_notification_template (
    row_id           varchar(36)  NOT NULL PRIMARY KEY,
    delete_ind       char(1)      NOT NULL DEFAULT 'N',
    created_by       varchar(36),
    create_timestamp timestamp    DEFAULT now(),
    modified_by      varchar(36),
    modify_timestamp timestamp    DEFAULT now(),
    name varchar(255),
    nx_practice_id varchar(36),
    comments varchar(255),
    notification_template_type int,
    html_email_template_id varchar(36),
    plain_text_template_id varchar(36),
    text_message_template_id varchar(36)
);

CREATE TABLE IF NOT EXISTS nx_practice_web_text (
    row_id           varchar(36)  NOT NULL PRIMARY KEY,
    delete_ind       char(1)      NOT NULL DEFAULT 'N',
    created_by       varchar(36),
    create_timestamp timestamp    DEFAULT now(),
    modified_by      varchar(36),
    modify_timestamp timestamp    DEFAULT now(),
    name varchar(255),
    nx_practice_id varchar(36),
    description varchar(255),
    item_value text,
    default_value text,
    item_id int,
    email_template_type int
);

CREATE TABLE IF NOT EXISTS nx_certificate (
    row_id           varchar(36)  NOT NULL PRIMARY KEY,
    delete_ind       char(1)      NOT NULL DEFAULT 'N',
    created_by       varchar(36),
    create_timestamp timestamp    DEFAULT now(),
    modified_by      varchar(36),
    modify_timestamp timestamp    DEFAULT now(),
    name varchar(255),
    nx_practice_id varchar(36),
    cert_file_name varchar(255),
    cert_raw_data text,
    cert_pem_file_name varchar(255),
    cert_pem_raw_data text,
    cert_install_pwd varchar(255),
    cert_start_date timestamp,
    cert_exp_date timestamp,
    user_name varchar(255),
    password varchar(255),
    cert_purpose int
);

CREATE TABLE IF NOT EXISTS nx_ics_image (
    row_id           varchar(36)  NOT NULL PRIMARY KEY,
    delete_ind       char(1)      NOT NULL DEFAULT 'N',
    created_by       varchar(36),
    create_timestamp timestamp    DEFAULT now(),
    modified_by      varchar(36),
    modify_timestamp timestamp    DEFAULT now(),
    name varchar(255),
    person_id varchar(36),
    practice_id varchar(36),
    encounter_id varchar(36)
);

CREATE TABLE IF NOT EXISTS nx_practice_dashboard (
    row_id           varchar(36)  NOT NULL PRIMARY KEY,
    delete_ind       char(1)      NOT NULL DEFAULT 'N',
    created_by       varchar(36),
    create_timestamp timestamp    DEFAULT now(),
    modified_by      varchar(36),
    modify_timestamp timestamp    DEFAULT now(),
    name varchar(255),
    user_id varchar(36),
    nx_practice_id varchar(36),
    new_enrollment_requests int,
    new_appointment_requests int,
    new_messages int
);

CREATE TABLE IF NOT EXISTS nx_account_patient_setting (
    row_id           varchar(36)  NOT NULL PRIMARY KEY,
    delete_ind       char(1)      NOT NULL DEFAULT 'N',
    created_by       varchar(36),
    create_timestamp timestamp    DEFAULT now(),
    modified_by      varchar(36),
    modify_timestamp timestamp    DEFAULT now(),
    name varchar(255),
    account_id varchar(36),
    nx_practice_id varchar(36),
    practice_name varchar(255),
    paperless_enabled smallint,
    is_new smallint
);

CREATE TABLE IF NOT EXISTS nx_practice_bulk_enroll_config (
    row_id           varchar(36)  NOT NULL PRIMARY KEY,
    delete_ind       char(1)      NOT NULL DEFAULT 'N',
    created_by       varchar(36),
    create_timestamp timestamp    DEFAULT now(),
    modified_by      varchar(36),
    modify_timestamp timestamp    DEFAULT now(),
    name varchar(255),
    nx_practice_id varchar(36),
    app_name varchar(100),
    instance_name varchar(100),
    enable_bulk_enroll smallint,
    force_change_credentials smallint,
    send_email_notifications smallint,
    security_question_id int,
    selected_template_ids varchar(1000)
);

CREATE TABLE IF NOT EXISTS nx_template_set (
    row_id           varchar(36)  NOT NULL PRIMARY KEY,
    delete_ind       char(1)      NOT NULL DEFAULT 'N',
    created_by       varchar(36),
    create_timestamp timestamp    DEFAULT now(),
    modified_by      varchar(36),
    modify_timestamp timestamp    DEFAULT now(),
    name varchar(255),
    nx_practice_id varchar(36)
);

CREATE TABLE IF NOT EXISTS nx_enrollment_request (
    row_id           varchar(36)  NOT NULL PRIMARY KEY,
    delete_ind       char(1)      NOT NULL DEFAULT 'N',
    created_by       varchar(36),
    create_timestamp timestamp    DEFAULT now(),
    modified_by      varchar(36),
    modify_timestamp timestamp    DEFAULT now(),
    name varchar(255),
    nx_enterprise_id varchar(36),
    nx_practice_id varchar(36),
    assigned_user_id varchar(36),
    current_status int,
    is_reviewed smallint
);

CREATE TABLE IF NOT EXISTS nx_patient_encounter (
    row_id           varchar(36)  NOT NULL PRIMARY KEY,
    delete_ind       char(1)      NOT NULL DEFAULT 'N',
    created_by       varchar(36),
    create_timestamp timestamp    DEFAULT now(),
    modified_by      varchar(36),
    modify_timestamp timestamp    DEFAULT now(),
    name varchar(255),
    person_id varchar(36),
    practice_id varchar(36),
    encounter_date_time timestamp
);

CREATE TABLE IF NOT EXISTS nx_emr_crystal_report (
    row_id           varchar(36)  NOT NULL PRIMARY KEY,
    delete_ind       char(1)      NOT NULL DEFAULT 'N',
    created_by       varchar(36),
    create_timestamp timestamp    DEFAULT now(),
    modified_by      varchar(36),
    modify_timestamp timestamp    DEFAULT now(),
    name varchar(255),
    person_id varchar(36),
    practice_id varchar(36),
    encounter_id varchar(36)
);

CREATE TABLE IF NOT EXISTS nx_emr_patient_document (
    row_id           varchar(36)  NOT NULL PRIMARY KEY,
    delete_ind       char(1)      NOT NULL DEFAULT 'N',
    created_by       varchar(36),
    create_timestamp timestamp    DEFAULT now(),
    modified_by      varchar(36),
    modify_timestamp timestamp    DEFAULT now(),
    name varchar(255),
    person_id varchar(36),
    practice_id varchar(36),
    encounter_id varchar(36)
);

CREATE TABLE IF NOT EXISTS nx_emr_image (
    row_id           varchar(36)  NOT NULL PRIMARY KEY,
    delete_ind       char(1)      NOT NULL DEFAULT 'N',
    created_by       varchar(36),
    create_timestamp timestamp    DEFAULT now(),
    modified_by      varchar(36),
    modify_timestamp timestamp    DEFAULT now(),
    name varchar(255),
    person_id varchar(36),
    practice_id varchar(36),
    encounter_id varchar(36)
);

CREATE TABLE IF NOT EXISTS nx_patient_email (
    row_id           varchar(36)  NOT NULL PRIMARY KEY,
    delete_ind       char(1)      NOT NULL DEFAULT 'N',
    created_by       varchar(36),
    create_timestamp timestamp    DEFAULT now(),
    modified_by      varchar(36),
    modify_timestamp timestamp    DEFAULT now(),
    name varchar(255),
    person_id varchar(36),
    practice_id varchar(36),
    encounter_id varchar(36)
);

CREATE TABLE IF NOT EXISTS nx_patient_education_item (
    row_id           varchar(36)  NOT NULL PRIMARY KEY,
    delete_ind       char(1)      NOT NULL DEFAULT 'N',
    created_by       varchar(36),
    create_timestamp timestamp    DEFAULT now(),
    modified_by      varchar(36),
    modify_timestamp timestamp    DEFAULT now(),
    name varchar(255),
    person_id varchar(36),
    practice_id varchar(36),
    encounter_id varchar(36)
);

-- The appointment details, cancellation and deletion the screens read and write.
ALTER TABLE nx_appointment ADD COLUMN IF NOT EXISTS practice_name varchar(255);
ALTER TABLE nx_appointment ADD COLUMN IF NOT EXISTS patient_name varchar(255);
ALTER TABLE nx_appointment ADD COLUMN IF NOT EXISTS provider_name varchar(255);
ALTER TABLE nx_appointment ADD COLUMN IF NOT EXISTS event_desc varchar(255);
ALTER TABLE nx_appointment ADD COLUMN IF NOT EXISTS message_from_practice text;
ALTER TABLE nx_appointment ADD COLUMN IF NOT EXISTS status varchar(40);
ALTER TABLE nx_appointment ADD COLUMN IF NOT EXISTS canceled smallint NOT NULL DEFAULT 0;
ALTER TABLE nx_appointment ADD COLUMN IF NOT EXISTS cancel_reason_id varchar(36);
ALTER TABLE nx_appointment ADD COLUMN IF NOT EXISTS location_id varchar(36);
ALTER TABLE nx_appointment ADD COLUMN IF NOT EXISTS delete_ind char(1) NOT NULL DEFAULT 'N';
