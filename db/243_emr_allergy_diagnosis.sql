-- EMR allergies, encounters, ICD diagnoses and SNOMED problems (GalraNo.EMR.Data, part 195).
CREATE TABLE IF NOT EXISTS patient_allergy (
    uniq_id               uuid         NOT NULL PRIMARY KEY,
    person_id             uuid         NOT NULL,
    enterprise_id         varchar(5)   NOT NULL,
    practice_id           varchar(4)   NOT NULL,
    enc_id                uuid,
    provider_id           varchar(36),
    location_id           varchar(36),
    allergy_id            varchar(20),
    allergy_type          varchar(30),
    allergy_type_id       integer,
    description           varchar(255),
    date_onset            varchar(8),
    date_resolved         varchar(8),
    allergy_comment       varchar(2000),
    rxn_desc              varchar(255),
    intolerance_ind       char(1),
    severity              integer,
    recorded_else_ind     char(1),
    recorded_else_source  varchar(100),
    audit_id              uuid,
    reviewed_by           integer,
    reviewed_timestamp    timestamp,
    delete_ind            char(1)      NOT NULL DEFAULT 'N',
    created_by            integer,
    create_timestamp      timestamp,
    modified_by           integer,
    modify_timestamp      timestamp
);

CREATE TABLE IF NOT EXISTS patient_allergy_flags (
    enterprise_id           varchar(5)  NOT NULL,
    practice_id             varchar(4)  NOT NULL,
    person_id               uuid        NOT NULL,
    no_unres_allergies_ind  char(1),
    PRIMARY KEY (enterprise_id, practice_id, person_id)
);

CREATE TABLE IF NOT EXISTS patient_diagnosis (
    uniq_id                    uuid         NOT NULL PRIMARY KEY,
    person_id                  uuid         NOT NULL,
    enterprise_id              varchar(5)   NOT NULL,
    practice_id                varchar(4)   NOT NULL,
    provider_id                uuid,
    location_id                uuid,
    enc_id                     uuid,
    icd9cm_code_id             varchar(10),
    diagnosis_code_id          varchar(10),
    diagnosis_code_lib_id      uuid,
    description                varchar(255),
    user_description           varchar(255),
    note                       varchar(2000),
    date_diagnosed             varchar(8),
    date_onset_sympt           varchar(8),
    date_resolved              varchar(8),
    chronic_ind                char(1),
    dx_priority                integer,
    status_id                  uuid,
    severity_id                uuid,
    recorded_elsewhere_ind     char(1),
    recorded_elsewhere_source  varchar(100),
    ng_hcc_id                  varchar(10),
    ng_rxhcc_id                varchar(10),
    delete_ind                 char(1)      NOT NULL DEFAULT 'N',
    created_by                 integer,
    create_timestamp           timestamp,
    modified_by                integer,
    modify_timestamp           timestamp
);

CREATE TABLE IF NOT EXISTS diagnosis_status_mstr (status_id varchar(36) NOT NULL PRIMARY KEY, description varchar(60));
CREATE TABLE IF NOT EXISTS problem_status_mstr (status_id varchar(10) NOT NULL PRIMARY KEY, description varchar(60));

CREATE TABLE IF NOT EXISTS icd_hcc_xref (
    hcc_type         varchar(10)  NOT NULL,
    icd_code         varchar(10)  NOT NULL,
    hcc_id           varchar(10)  NOT NULL,
    effective_date   timestamp    NOT NULL,
    expiration_date  timestamp
);

CREATE TABLE IF NOT EXISTS patient_problem_flags (
    person_id               uuid        NOT NULL,
    practice_id             varchar(4)  NOT NULL,
    no_active_problems_ind  char(1),
    modified_by             integer,
    PRIMARY KEY (person_id, practice_id)
);

CREATE TABLE IF NOT EXISTS patient_problems (
    uniq_id                    uuid         NOT NULL PRIMARY KEY,
    person_id                  uuid         NOT NULL,
    enterprise_id              varchar(5)   NOT NULL,
    practice_id                varchar(4)   NOT NULL,
    provider_id                uuid,
    location_id                uuid,
    concept_id                 varchar(20),
    description                varchar(255),
    fully_specified_name       varchar(255),
    onset_date                 varchar(8),
    resolved_date              varchar(8),
    last_addressed             varchar(8),
    chronic_ind                char(1),
    secondary_condition_ind    char(1),
    clinical_status_id         uuid,
    problem_status_id          varchar(10),
    side_id                    varchar(10),
    site                       varchar(100),
    recorded_elsewhere_ind     char(1),
    recorded_elsewhere_source  varchar(100),
    resolved_by                integer,
    resolved_reason            varchar(255),
    delete_ind                 char(1)      NOT NULL DEFAULT 'N',
    created_by                 integer,
    create_timestamp           timestamp,
    modified_by                integer,
    modify_timestamp           timestamp
);

CREATE TABLE IF NOT EXISTS patient_problems_history (LIKE patient_problems);

CREATE TABLE IF NOT EXISTS patient_problem_notes (
    note_id              uuid        NOT NULL PRIMARY KEY,
    problem_id           uuid        NOT NULL,
    note                 varchar(4000),
    delete_ind           char(1)     NOT NULL DEFAULT 'N',
    created_by           integer,
    create_timestamp     timestamp,
    create_timestamp_tz  integer,
    modified_by          integer,
    modify_timestamp     timestamp,
    modify_timestamp_tz  integer
);

CREATE TABLE IF NOT EXISTS patient_problems_tracked (
    problem_id        uuid     NOT NULL PRIMARY KEY,
    person_id         uuid     NOT NULL,
    created_by        integer,
    create_timestamp  timestamp
);

-- Significant chart events written through ng_add_sig_events.
CREATE TABLE IF NOT EXISTS sig_events (
    practice_id    varchar(4),
    enterprise_id  varchar(5),
    source_id      uuid,
    enc_id         uuid,
    source2_id     varchar(36),
    source3_id     varchar(36),
    source_type    integer,
    sig_id         integer,
    sig_msg        varchar(2000),
    pre_mod        varchar(2000),
    post_mod       varchar(2000),
    created_by     integer,
    group_id       varchar(36),
    create_timestamp timestamp
);

CREATE OR REPLACE FUNCTION ng_add_sig_events(p_practice_id varchar, p_enterprise_id varchar, p_source_id uuid, p_enc_id uuid,
    p_source2_id varchar, p_source3_id varchar, p_source_type integer, p_sig_id integer, p_sig_msg varchar, p_pre_mod varchar,
    p_post_mod varchar, p_user_id integer, p_group_id varchar) RETURNS void AS $$
    INSERT INTO sig_events (practice_id, enterprise_id, source_id, enc_id, source2_id, source3_id, source_type, sig_id, sig_msg,
        pre_mod, post_mod, created_by, group_id, create_timestamp)
    VALUES (p_practice_id, p_enterprise_id, p_source_id, p_enc_id, p_source2_id, p_source3_id, p_source_type, p_sig_id, p_sig_msg,
        p_pre_mod, p_post_mod, p_user_id, p_group_id, CURRENT_TIMESTAMP);
$$ LANGUAGE sql;

-- Columns the user look-up reads (user_mstr comes from 022).
ALTER TABLE user_mstr ADD COLUMN IF NOT EXISTS erx_ind char(1);
ALTER TABLE user_mstr ADD COLUMN IF NOT EXISTS print_fax_ind char(1);

-- The locations of a practice (problem list location picker).
CREATE TABLE IF NOT EXISTS practice_location_xref (
    practice_id  varchar(4)  NOT NULL,
    location_id  uuid        NOT NULL,
    PRIMARY KEY (practice_id, location_id)
);
