-- The EHR screens (201): encounter ICD mapping pairs and encounter details, medication search, hidden medications, drug classes, allergen pick list, DUR override reasons.
-- An encounter's saved ICD-9 / ICD-10 code pairs (the encounter and procedure charge ICD mapping screens).
CREATE TABLE IF NOT EXISTS enc_icd_mapping (
    uniq_id            uuid          NOT NULL PRIMARY KEY,
    enc_id             uuid          NOT NULL,
    icd9_id            varchar(10),
    icd9_description   varchar(255),
    icd10_id           varchar(10),
    icd10_description  varchar(255),
    mapping_direction  integer       NOT NULL DEFAULT 0,
    created_by         integer,
    create_timestamp   timestamp,
    modified_by        integer,
    modify_timestamp   timestamp
);

-- Medications hidden by an enterprise (the medication maintenance screen's hidden flag).
CREATE TABLE IF NOT EXISTS med_hidden (
    med_id            integer       NOT NULL,
    enterprise_id     varchar(5)    NOT NULL,
    hidden_ind        char(1)       NOT NULL,
    modified_by       integer,
    modify_timestamp  timestamp,
    PRIMARY KEY (med_id, enterprise_id)
);

-- Drug classes (enhanced therapeutic classes): each class with its parent and its level in the class tree.
CREATE TABLE IF NOT EXISTS med_etc (
    etc_id         integer       NOT NULL PRIMARY KEY,
    etc_name       varchar(255)  NOT NULL,
    parent_etc_id  integer,
    etc_level      integer       NOT NULL
);

-- The allergen pick list: allergen groups (type 1), medication names (type 2) and base ingredients (type 6).
CREATE TABLE IF NOT EXISTS drug_allergy_picklist (
    allergy_id       varchar(20)   NOT NULL,
    description      varchar(255)  NOT NULL,
    allergy_type_id  integer       NOT NULL,
    allergy_type     varchar(40),
    PRIMARY KEY (allergy_id, allergy_type_id)
);

-- The base ingredients of a medication name of the pick list.
CREATE TABLE IF NOT EXISTS drug_allergy_med_ingredient (
    med_allergy_id  varchar(20)  NOT NULL,
    ingredient_id   varchar(20)  NOT NULL,
    PRIMARY KEY (med_allergy_id, ingredient_id)
);

-- The medications as the maintenance search lists them: concept name, full name, drug class, brand/generic flags.
CREATE TABLE IF NOT EXISTS med_search (
    med_id                    integer       NOT NULL PRIMARY KEY,
    med_name                  varchar(255)  NOT NULL,
    full_med_name             varchar(255)  NOT NULL,
    etc_id                    integer,
    dosage_form_desc          varchar(60),
    strength_unit_form        varchar(100),
    strength_unit_route_form  varchar(100),
    brand_ind                 char(1)       NOT NULL DEFAULT 'N',
    generic_ind               char(1)       NOT NULL DEFAULT 'N'
);

-- The override reasons a provider can pick when acknowledging DUR findings.
CREATE TABLE IF NOT EXISTS dur_override_reason (
    provider_id  varchar(36)    NOT NULL,
    seq_no       integer        NOT NULL,
    comment      varchar(2000)  NOT NULL,
    active_ind   char(1)        NOT NULL DEFAULT 'Y',
    PRIMARY KEY (provider_id, seq_no)
);

-- The encounter's referring provider and remarks (shown by the encounter ICD mapping screen).
ALTER TABLE patient_encounter ADD COLUMN IF NOT EXISTS refer_provider_id uuid;
ALTER TABLE patient_encounter ADD COLUMN IF NOT EXISTS remarks varchar(255);
ALTER TABLE patient_encounter ADD COLUMN IF NOT EXISTS enc_timestamp_tz integer;

-- A patient's medication history consent entries (the consent screen; the newest entry is the current one).
CREATE TABLE IF NOT EXISTS med_history_consent (
    consent_id        uuid          NOT NULL PRIMARY KEY,
    enterprise_id     varchar(5)    NOT NULL,
    practice_id       varchar(4)    NOT NULL,
    person_id         uuid          NOT NULL,
    status            integer       NOT NULL,
    memo              varchar(255),
    expiry_date       timestamp,
    created_by        integer,
    create_timestamp  timestamp,
    modified_by       integer,
    modify_timestamp  timestamp
);

-- A patient's formulary plans and the formularies' medications (the formulary search screen).
CREATE TABLE IF NOT EXISTS person_formulary (
    person_id     uuid          NOT NULL,
    formulary_id  varchar(40)   NOT NULL,
    policy_name   varchar(100)  NOT NULL,
    PRIMARY KEY (person_id, formulary_id)
);

CREATE TABLE IF NOT EXISTS formulary_medication (
    formulary_id      varchar(40)   NOT NULL,
    medication_name   varchar(255)  NOT NULL,
    brand_name        varchar(255),
    generic_name      varchar(255),
    dose              varchar(50),
    form              varchar(50),
    note              varchar(255),
    code_description  varchar(100),
    copay             varchar(20),
    relative_value    varchar(20),
    gender            varchar(10),
    status            integer       NOT NULL DEFAULT 2
);

-- DUR suppression (201): the drug database's precautions for children and the elderly, medication names with their
-- drugs, interaction codes and contraindication keys, and the suppressions a practice or a user made.
CREATE TABLE IF NOT EXISTS drug_pediatric_precaution (
    code            integer       NOT NULL PRIMARY KEY,
    hicl_seqno      integer,
    severity_level  integer       NOT NULL,
    description     varchar(255),
    precaution      varchar(255),
    comment         varchar(2000),
    min_age_days    integer,
    max_age_days    integer
);

CREATE TABLE IF NOT EXISTS drug_geriatric_precaution (
    code            integer       NOT NULL PRIMARY KEY,
    hicl_seqno      integer,
    severity_level  integer       NOT NULL,
    description     varchar(255),
    comment         varchar(2000),
    renal_ind       char(1)       NOT NULL DEFAULT 'N',
    hepatic_ind     char(1)       NOT NULL DEFAULT 'N',
    cardio_ind      char(1)       NOT NULL DEFAULT 'N',
    pulmonary_ind   char(1)       NOT NULL DEFAULT 'N',
    neuro_ind       char(1)       NOT NULL DEFAULT 'N',
    endocrine_ind   char(1)       NOT NULL DEFAULT 'N'
);

CREATE TABLE IF NOT EXISTS med_name_drug (
    med_name_id  integer       NOT NULL,
    med_name     varchar(255)  NOT NULL,
    gcn_seqno    integer,
    hicl_seqno   integer
);

ALTER TABLE drug_interaction ADD COLUMN IF NOT EXISTS interaction_code integer;
ALTER TABLE drug_contraindication ADD COLUMN IF NOT EXISTS dxid integer;
ALTER TABLE drug_contraindication ADD COLUMN IF NOT EXISTS condition_description varchar(255);

CREATE TABLE IF NOT EXISTS practice_dur_suppress (
    uniq_id           uuid          NOT NULL PRIMARY KEY,
    enterprise_id     varchar(5)    NOT NULL,
    practice_id       varchar(4)    NOT NULL,
    dur_type          integer       NOT NULL,
    dur_id_1          varchar(36),
    dur_id_2          varchar(36),
    dur_id_3          varchar(36),
    dur_id_4          varchar(36),
    delete_ind        char(1)       NOT NULL DEFAULT 'N',
    created_by        integer,
    create_timestamp  timestamp,
    modified_by       integer,
    modify_timestamp  timestamp
);

CREATE TABLE IF NOT EXISTS user_dur_suppress (
    uniq_id        uuid          NOT NULL PRIMARY KEY,
    enterprise_id  varchar(5)    NOT NULL,
    practice_id    varchar(4)    NOT NULL,
    user_id        integer       NOT NULL,
    person_id      uuid,
    dur_type       integer       NOT NULL,
    dur_id_1       varchar(36),
    dur_id_2       varchar(36),
    dur_id_3       varchar(36),
    dur_id_4       varchar(36),
    active_ind     char(1)       NOT NULL DEFAULT 'Y'
);

-- Prescriptions sent to a pharmacy from the refill screens.
CREATE TABLE IF NOT EXISTS med_sent_audit (
    medication_id       varchar(36)   NOT NULL,
    person_id           varchar(36),
    pharmacy_id         varchar(40),
    pharmacy_name       varchar(100),
    dur_value           varchar(20),
    response_header_id  varchar(40),
    created_by          varchar(20),
    create_timestamp    timestamp
);

-- The prescriber's SureScripts service level (sum of the service bits) and the messages queued to the mail-order integrator.
ALTER TABLE erx_provider_mstr ADD COLUMN IF NOT EXISTS service_level integer;

CREATE TABLE IF NOT EXISTS lanteto_msg_export (
    message_id        uuid          NOT NULL PRIMARY KEY,
    message_type      varchar(40),
    message           text,
    practice_id       varchar(4),
    status            char(1),
    created_by        varchar(20),
    create_timestamp  timestamp
);

-- The chart medication's prescription details the refill screens compare with a pharmacy's request.
ALTER TABLE patient_medication ADD COLUMN IF NOT EXISTS daw_ind char(1);
ALTER TABLE patient_medication ADD COLUMN IF NOT EXISTS sig_description varchar(2000);
ALTER TABLE patient_medication ADD COLUMN IF NOT EXISTS rx_quantity varchar(20);
ALTER TABLE patient_medication ADD COLUMN IF NOT EXISTS gcn_seqno integer;
ALTER TABLE erx_provider_mstr ADD COLUMN IF NOT EXISTS lanteto_enroll_date timestamp;

-- A patient's appointments (the renewal screen shows the next one); the day is yyyymmdd text, as the EPM and the
-- portal read it.
CREATE TABLE IF NOT EXISTS appointments (
    appt_id      uuid          NOT NULL PRIMARY KEY,
    person_id    uuid          NOT NULL,
    practice_id  varchar(4)    NOT NULL,
    appt_date    varchar(8)    NOT NULL,
    delete_ind   char(1)       DEFAULT 'N'
);
ALTER TABLE drug_mstr ADD COLUMN IF NOT EXISTS dea_id integer;
ALTER TABLE provider_practice_mstr ADD COLUMN IF NOT EXISTS supervising_provider_id varchar(36);
ALTER TABLE patient_medication ADD COLUMN IF NOT EXISTS limit_refills_ind char(1);
ALTER TABLE icd_code_mstr ADD COLUMN IF NOT EXISTS code_system varchar(2);

-- ICD-9 / ICD-10 mapping scenarios: a source code (system 09 or 10) maps to one or more scenarios, each a set of
-- places with the candidate target codes of each place.
CREATE TABLE IF NOT EXISTS icd_mapping_scenario (
    source_code         varchar(10)   NOT NULL,
    source_system       varchar(2)    NOT NULL,
    scenario            integer       NOT NULL,
    placement           integer       NOT NULL,
    target_code         varchar(10)   NOT NULL,
    target_description  varchar(255)
);

-- Medication lists kept for a payer, a practice interface or a problem (ICD-9 code); a practice's address.
CREATE TABLE IF NOT EXISTS med_typed_list (
    list_type         varchar(10)   NOT NULL,
    list_id           varchar(36)   NOT NULL,
    med_id            integer       NOT NULL,
    created_by        integer,
    create_timestamp  timestamp,
    modified_by       integer,
    modify_timestamp  timestamp,
    PRIMARY KEY (list_type, list_id, med_id)
);
ALTER TABLE practice ADD COLUMN IF NOT EXISTS address_line_1 varchar(55);
ALTER TABLE practice ADD COLUMN IF NOT EXISTS address_line_2 varchar(55);
ALTER TABLE practice ADD COLUMN IF NOT EXISTS city varchar(35);
ALTER TABLE practice ADD COLUMN IF NOT EXISTS state varchar(3);
ALTER TABLE practice ADD COLUMN IF NOT EXISTS zip varchar(9);
