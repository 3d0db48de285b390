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
ALTER TABLE patient_encounter ADD COLUMN IF NOT EXISTS refer_provider_id varchar(36);
ALTER TABLE patient_encounter ADD COLUMN IF NOT EXISTS remarks varchar(255);
ALTER TABLE patient_encounter ADD COLUMN IF NOT EXISTS enc_timestamp_tz integer;
