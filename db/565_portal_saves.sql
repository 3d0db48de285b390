-- What the portal's message handlers (138) store through the base processor's save:
-- patients' enrolment results (SLFENR_RES), password resets (RSETPWD2), statement payments (PAYMENT), the
-- practices' payment provider settings (PRP_CFG, which 011's practice screen reads back), questionnaire states
-- (SEND_IMH, IMH_CMPL, IMH_CMPLD) and the statements the portal receives (STATEMENT2).
CREATE TABLE IF NOT EXISTS nx_enrollment_result (
    row_id           varchar(36) NOT NULL PRIMARY KEY,
    nx_practice_id   varchar(36),
    person_id        varchar(36),
    temp_person_id   varchar(36),
    accepted_ind     char(1) DEFAULT 'N',
    delete_ind       char(1) DEFAULT 'N',
    created_by       varchar(36),
    create_timestamp timestamp,
    modified_by      varchar(36),
    modify_timestamp timestamp
);

CREATE TABLE IF NOT EXISTS nx_password_reset (
    row_id                  varchar(36) NOT NULL PRIMARY KEY,
    nx_patient_id           varchar(36),
    temp_reset_password_url varchar(1000),
    delete_ind              char(1) DEFAULT 'N',
    created_by              varchar(36),
    create_timestamp        timestamp,
    modified_by             varchar(36),
    modify_timestamp        timestamp
);

CREATE TABLE IF NOT EXISTS nx_statement_payment (
    row_id            varchar(36) NOT NULL PRIMARY KEY,
    nx_practice_id    varchar(36),
    person_id         varchar(36),
    account_id        varchar(36),
    confirmation_code varchar(100),
    payment_method    varchar(50),
    last_four_digit   varchar(10),
    amount            varchar(30),
    delete_ind        char(1) DEFAULT 'N',
    created_by        varchar(36),
    create_timestamp  timestamp,
    modified_by       varchar(36),
    modify_timestamp  timestamp
);

CREATE TABLE IF NOT EXISTS ngweb_payment_provider_config (
    row_id                  varchar(36) NOT NULL PRIMARY KEY,
    nx_practice_id          varchar(36),
    payment_provider_id     varchar(36),
    merchant_account_number varchar(60),
    payment_methods         integer DEFAULT 0,
    certificate_id          varchar(36),
    attribute1              varchar(255),
    attribute2              varchar(255),
    attribute3              varchar(255),
    attribute4              varchar(255),
    attribute5              varchar(255),
    delete_ind              char(1) DEFAULT 'N',
    created_by              varchar(36),
    create_timestamp        timestamp,
    modified_by             varchar(36),
    modify_timestamp        timestamp
);

CREATE TABLE IF NOT EXISTS nx_questionnaire_state (
    row_id           varchar(36) NOT NULL PRIMARY KEY,
    nx_patient_id    varchar(36),
    nx_practice_id   varchar(36),
    practice_id      varchar(36),
    provider_id      varchar(36),
    location_id      varchar(36),
    complaint        varchar(255),
    delete_ind       char(1) DEFAULT 'N',
    created_by       varchar(36),
    create_timestamp timestamp,
    modified_by      varchar(36),
    modify_timestamp timestamp
);

CREATE TABLE IF NOT EXISTS nx_statement (
    row_id               varchar(36) NOT NULL PRIMARY KEY,
    person_id            varchar(36),
    nx_practice_id       varchar(36),
    paper_statement_flag char(1) DEFAULT 'N',
    statement_data       text,
    delete_ind           char(1) DEFAULT 'N',
    created_by           varchar(36),
    create_timestamp     timestamp,
    modified_by          varchar(36),
    modify_timestamp     timestamp
);
