-- What the EPM session and the screens read on a new database: columns and tables that the first
-- commit's SQL names and no earlier file makes, and the rows that a new installation has.

-- 267's enterprise cache (entry 15) selects these enterprise_prefs columns.
ALTER TABLE enterprise_prefs ADD COLUMN IF NOT EXISTS cc_vendor_1_ind char(1);
ALTER TABLE enterprise_prefs ADD COLUMN IF NOT EXISTS cc_vendor_2_ind char(1);
ALTER TABLE enterprise_prefs ADD COLUMN IF NOT EXISTS cc_vendor_1_user_name varchar(60);
ALTER TABLE enterprise_prefs ADD COLUMN IF NOT EXISTS cc_vendor_1_pwd varchar(60);
ALTER TABLE enterprise_prefs ADD COLUMN IF NOT EXISTS cc_vendor_2_user_name varchar(60);
ALTER TABLE enterprise_prefs ADD COLUMN IF NOT EXISTS cc_vendor_2_pwd varchar(60);
ALTER TABLE enterprise_prefs ADD COLUMN IF NOT EXISTS recur_rental_billing_ind char(1);

-- 113's payer load (MITAREXPayers) reads prp.bill_with_primary_ind.
ALTER TABLE practice_payers ADD COLUMN IF NOT EXISTS bill_with_primary_ind char(1);

-- Location reads of the screens and the e-mail stub (l.address_line_2).
ALTER TABLE location_mstr ADD COLUMN IF NOT EXISTS address_line_2 varchar(55);

-- A patient's cases (case management), as the reports (082, 219, 243) and the authorisations (180) read them.
CREATE TABLE IF NOT EXISTS patient_case (
    casemgt_case_id      varchar(36) NOT NULL PRIMARY KEY,
    practice_id          varchar(4)  NOT NULL,
    person_id            varchar(36) NOT NULL,
    case_num             varchar(20),
    case_desc            varchar(255),
    case_status          varchar(20),
    employer_id          varchar(36),
    referring_prov_id    uuid,
    auth_id              varchar(36),
    referral_id          varchar(36),
    patient_type         varchar(20),
    effective_date       varchar(8),
    expiration_date      varchar(8),
    onset_date           varchar(8),
    onset_time           varchar(8),
    occur_code           varchar(10),
    occur_state          varchar(3),
    disabled_from_date   varchar(8),
    disabled_to_date     varchar(8),
    return_to_work_date  varchar(8),
    light_work_from_date varchar(8),
    light_work_to_date   varchar(8),
    surgery_date         varchar(8),
    litigation_date      varchar(8),
    mri_date             varchar(8),
    pt_protocol          varchar(255),
    release_info         varchar(255),
    accident_desc        varchar(255),
    delete_ind           char(1) DEFAULT 'N',
    created_by           integer,
    create_timestamp     timestamp DEFAULT now(),
    modified_by          integer,
    modify_timestamp     timestamp DEFAULT now()
);

-- The EHR alerts of a patient, as the patient banner (009) reads and writes them.
CREATE TABLE IF NOT EXISTS ehr_alerttypes_mstr (
    alerttype_id          varchar(36) NOT NULL PRIMARY KEY,
    alerttype_description varchar(100),
    order_nbr             integer
);
CREATE TABLE IF NOT EXISTS ehr_alerts_mstr (
    message_id       varchar(36) NOT NULL PRIMARY KEY,
    enterprise_id    varchar(5),
    practice_id      varchar(4),
    alerttype_id     varchar(36),
    description      varchar(255),
    code             varchar(40),
    code_system      varchar(40),
    delete_ind       char(1) DEFAULT 'N',
    created_by       integer,
    create_timestamp timestamp DEFAULT now(),
    modified_by      integer,
    modify_timestamp timestamp DEFAULT now()
);
CREATE TABLE IF NOT EXISTS patient_alerts_ehr (
    alert_id            varchar(36) NOT NULL PRIMARY KEY,
    practice_id         varchar(4)  NOT NULL,
    person_id           varchar(36) NOT NULL,
    source_type         varchar(36),
    subtype_id          varchar(36),
    message_id          varchar(36),
    user_description    varchar(255),
    comment             varchar(1000),
    code                varchar(40),
    code_system         varchar(40),
    flag_ind            char(1),
    disruptive_ind      char(1),
    acknowledge_by      varchar(36),
    delete_ind          char(1) DEFAULT 'N',
    created_by          integer,
    create_timestamp    timestamp DEFAULT now(),
    create_timestamp_tz varchar(10),
    modified_by         integer,
    modify_timestamp    timestamp DEFAULT now(),
    modify_timestamp_tz varchar(10)
);
CREATE TABLE IF NOT EXISTS patient_alerts_ehr_audit (
    audit_id         varchar(36) NOT NULL PRIMARY KEY,
    alert_id         varchar(36) NOT NULL,
    created_by       integer,
    modified_by      integer,
    create_timestamp timestamp DEFAULT now()
);
CREATE TABLE IF NOT EXISTS patient_alerts_ehr_history (
    practice_id      varchar(4)  NOT NULL,
    alert_id         varchar(36) NOT NULL,
    seq_num          integer     NOT NULL,
    source_type      varchar(36),
    person_id        varchar(36),
    message_id       varchar(36),
    message          varchar(255),
    comment          varchar(1000),
    flag_ind         char(1),
    delete_ind       char(1),
    disruptive_ind   char(1),
    acknowledge_by   varchar(36),
    created_by       integer,
    modified_by      integer,
    create_timestamp timestamp,
    modify_timestamp timestamp,
    PRIMARY KEY (alert_id, seq_num)
);

-- A new installation's user-provider relationship 'Self' (a user who is the provider), which the EHR's provider
-- look-ups join by that name.
INSERT INTO user_provider_relationship (relationship_id, relationship_desc) VALUES ('00000000-0000-0000-0000-000000000001', 'Self') ON CONFLICT DO NOTHING;

-- A new installation has single sign-on off (the system-wide preference 1754 that the sign-on reads).
INSERT INTO preference_list (user_id, preference_id, preference_value) VALUES (-1, 1754, 'N') ON CONFLICT DO NOTHING;
