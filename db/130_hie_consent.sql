-- Patient HIE consent (part 054): consent policies and their permissions, the patient's consent rows, the
-- external systems (regional exchanges) of enterprises and practices, enterprise-chart settings, share options,
-- and the HIE gateway's discovery address in sys_info.

CREATE TABLE IF NOT EXISTS enterprise (
    enterprise_id    varchar(5)    NOT NULL PRIMARY KEY,
    enterprise_name  varchar(100)
);

CREATE TABLE IF NOT EXISTS enterprise_prefs (
    enterprise_id         varchar(5)  NOT NULL PRIMARY KEY,
    enterprise_chart_ind  char(1)
);

-- A patient's own opt-in or opt-out of the enterprise chart.
CREATE TABLE IF NOT EXISTS patient_enterprise_chart (
    person_id             uuid        NOT NULL,
    enterprise_id         varchar(5)  NOT NULL,
    enterprise_chart_ind  char(1),
    PRIMARY KEY (person_id, enterprise_id)
);

CREATE TABLE IF NOT EXISTS practice_misc (
    practice_id             varchar(4)  NOT NULL PRIMARY KEY,
    override_ent_EMPI_ind   char(1),
    xchange_ind             char(1)
);

CREATE TABLE IF NOT EXISTS external_system (
    external_system_id    integer       NOT NULL PRIMARY KEY,
    external_system_name  varchar(100)
);

CREATE TABLE IF NOT EXISTS external_system_ent (
    external_system_id  integer     NOT NULL,
    enterprise_id       varchar(5)  NOT NULL,
    PRIMARY KEY (external_system_id, enterprise_id)
);

CREATE TABLE IF NOT EXISTS external_system_pract (
    external_system_id  integer     NOT NULL,
    practice_id         varchar(4)  NOT NULL,
    PRIMARY KEY (external_system_id, practice_id)
);

CREATE TABLE IF NOT EXISTS hie_consent_policy (
    rule_id              integer       NOT NULL PRIMARY KEY,
    enterprise_id        varchar(5)    NOT NULL,
    practice_id          varchar(4)    NOT NULL,
    external_system_id   integer       NOT NULL,
    description          varchar(255),
    consent_model_type   varchar(30),
    default_effect_code  varchar(30)
);

-- A policy's permission choices: one or more rows per key_name (category DocConsentDisplayName gives its label).
CREATE TABLE IF NOT EXISTS hie_consent_policy_detail (
    rule_id   integer       NOT NULL,
    key_name  varchar(100)  NOT NULL,
    category  varchar(100),
    value     varchar(255)
);

CREATE TABLE IF NOT EXISTS hie_consent (
    uniq_id                  uuid          NOT NULL PRIMARY KEY,
    enterprise_id            varchar(5)    NOT NULL,
    practice_id              varchar(4)    NOT NULL,
    external_system_id       integer       NOT NULL,
    person_id                uuid          NOT NULL,
    rule_id                  integer       NOT NULL,
    effect_code              varchar(30),
    start_date               timestamp,
    document_ind             char(1),
    document_location        varchar(255),
    document_id              uuid,
    do_not_ask_again_ind     char(1),
    do_not_ask_again_reason  varchar(255),
    created_by               integer       NOT NULL,
    modified_by              integer       NOT NULL,
    create_timestamp         timestamp     NOT NULL,
    modify_timestamp         timestamp     NOT NULL
);

-- configuration_options: db/120_interface_agents.sql.

ALTER TABLE sys_info ADD COLUMN IF NOT EXISTS hie_gateway_discovery_svc_url varchar(255);
