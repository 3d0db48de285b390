-- Charges waiting for an encounter (113 BusinessModel, MITAREXCharges/MITAREXCharge): external
-- interface charges in their holding tank, clinical procedures pending billing, and the diagnosis
-- mappings of a charge.
CREATE TABLE IF NOT EXISTS ext_charge_holding_tank (
    record_id         varchar(36) PRIMARY KEY,
    ext_system_id     varchar(36),
    record_type       varchar(10),
    error_desc        varchar(255),
    message           text,
    person_id         uuid,
    enc_id            uuid,
    transaction_id    varchar(36),
    practice_id       varchar(4),
    payer_id          varchar(36),
    agent_name        varchar(60),
    create_timestamp  timestamp DEFAULT now()
);
CREATE TABLE IF NOT EXISTS pending_charge (
    practice_id  varchar(4),
    enc_id       uuid,
    uniq_id      uuid
);
CREATE TABLE IF NOT EXISTS encounter_diag_mappings (
    diag_mapping_id    varchar(36),
    practice_id        varchar(4),
    enc_id             uuid,
    charge_id          uuid,
    source_type        char(1),
    diagnosis_code_id  varchar(10),
    diag_code_map_1    varchar(10),
    diag_code_map_2    varchar(10),
    diag_code_map_3    varchar(10),
    payer_cob          integer
);
