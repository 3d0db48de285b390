-- EMR medication list and drug-utilisation review (GalraNo.EMR.Data.Medication(.DrugInteraction/.Preference), part 195/049).
CREATE TABLE IF NOT EXISTS patient_medication (
    uniq_id          uuid         NOT NULL PRIMARY KEY,
    person_id        uuid         NOT NULL,
    enterprise_id    varchar(5)   NOT NULL,
    practice_id      varchar(4)   NOT NULL,
    medication_name  varchar(255),
    brand_name       varchar(255),
    generic_name     varchar(255),
    generic_ind      char(1),
    hicl_seqno       integer,
    ndc_id           varchar(11),
    start_date       date,
    stop_date        date
);

-- Drug tables: medication ingredients, allergen entries, drug pairs that interact, drugs a condition contraindicates.
CREATE TABLE IF NOT EXISTS drug_mstr (
    medid       varchar(20)  NOT NULL PRIMARY KEY,
    ndc_id      varchar(11),
    hicl_seqno  integer,
    gcn_seqno   integer
);

CREATE TABLE IF NOT EXISTS drug_hic (
    hicl_seqno     integer  NOT NULL,
    hic_seqn       integer  NOT NULL,
    root_hic_seqn  integer,
    PRIMARY KEY (hicl_seqno, hic_seqn)
);

CREATE TABLE IF NOT EXISTS drug_allergy_mstr (
    dam_id             integer  NOT NULL PRIMARY KEY,
    allergy_group      integer,
    cross_sensitivity  integer,
    description        varchar(255)
);

CREATE TABLE IF NOT EXISTS drug_interaction (
    hicl_seqno_1    integer  NOT NULL,
    hicl_seqno_2    integer  NOT NULL,
    severity_level  integer  NOT NULL,
    warning         varchar(255),
    warning_detail  varchar(2000),
    PRIMARY KEY (hicl_seqno_1, hicl_seqno_2)
);

CREATE TABLE IF NOT EXISTS drug_contraindication (
    hicl_seqno      integer      NOT NULL,
    code_system     varchar(10)  NOT NULL,
    condition_code  varchar(30)  NOT NULL,
    severity_level  integer      NOT NULL,
    nav_code        integer      NOT NULL,
    description     varchar(255),
    PRIMARY KEY (hicl_seqno, code_system, condition_code)
);

CREATE TABLE IF NOT EXISTS dur_audit (
    audit_id          uuid,
    warning_type      varchar(10),
    event_type        varchar(30),
    cause             varchar(255),
    cause_text        varchar(255),
    warning           varchar(255),
    override_text     varchar(2000),
    severity_level    integer,
    practice_id       varchar(4),
    source_id         integer,
    created_by        integer,
    create_timestamp  timestamp
);

CREATE TABLE IF NOT EXISTS dur_alert_suppress (
    enterprise_id   varchar(5)   NOT NULL,
    practice_id     varchar(4)   NOT NULL,
    alert_type      integer      NOT NULL,
    hicl_seqno      varchar(20)  NOT NULL,
    alert_key       varchar(20)  NOT NULL,
    severity_level  varchar(5)   NOT NULL,
    alert_ind       char(1)      NOT NULL
);

CREATE TABLE IF NOT EXISTS practice_preferences (
    practice_id  varchar(4)    NOT NULL,
    item_name    varchar(100)  NOT NULL,
    item_value   varchar(2000),
    PRIMARY KEY (practice_id, item_name)
);
