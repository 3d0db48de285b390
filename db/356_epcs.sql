-- E-prescribing of controlled substances (007): the provider's DEA number at the practice, the signing certificates of
-- users (user_id -1: the practice's), stored encrypted, and the audit of their changes.
ALTER TABLE provider_practice_mstr ADD COLUMN IF NOT EXISTS dea_nbr varchar(20);

CREATE TABLE IF NOT EXISTS epcs_signing_certificate (
    user_id           integer       NOT NULL,
    enterprise_id     varchar(5)    NOT NULL,
    practice_id       varchar(4)    NOT NULL,
    certificate       text,
    password          varchar(1000),
    created_by        integer,
    create_timestamp  timestamp,
    modified_by       integer,
    modify_timestamp  timestamp,
    PRIMARY KEY (user_id, enterprise_id, practice_id)
);

CREATE TABLE IF NOT EXISTS epcs_audit_certificates (
    audit_id          uuid          PRIMARY KEY,
    user_id           integer,
    audit_type        integer,
    successful        integer,
    description       varchar(1000),
    created_by        integer,
    create_timestamp  timestamp
);
