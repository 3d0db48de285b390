-- The external system columns and tables the HIE gateway's admin channel reads (ExternalSystemDao):
-- the system's base and base type, its stored keys and their IVs.
ALTER TABLE external_system ADD COLUMN IF NOT EXISTS external_system_base_id integer NOT NULL DEFAULT 0;
ALTER TABLE external_system ADD COLUMN IF NOT EXISTS external_system_base_type_id integer NOT NULL DEFAULT 0;

CREATE TABLE IF NOT EXISTS external_system_base_type (
    external_system_base_type_id  integer  NOT NULL PRIMARY KEY,
    vendor_type_id                integer  NOT NULL
);

CREATE TABLE IF NOT EXISTS external_system_iv (
    iv_id     integer       NOT NULL PRIMARY KEY,
    iv_value  varchar(255)
);

CREATE TABLE IF NOT EXISTS external_system_auth (
    external_system_id    integer       NOT NULL PRIMARY KEY,
    crc_value             varchar(255),
    encrypted_skey_value  varchar(2000),
    iv_id                 integer
);
