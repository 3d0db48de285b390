-- 151 (registry agents admin) and 053 (registry query): the registries among the external systems, the stored
-- agents configuration, and the vaccines imported from a registry.
CREATE TABLE IF NOT EXISTS external_system (
    external_system_id   integer      NOT NULL PRIMARY KEY,
    external_system_name varchar(100)
);
ALTER TABLE external_system ADD COLUMN IF NOT EXISTS external_type varchar(30);

CREATE TABLE IF NOT EXISTS imm_registry_config_options (
    options_id              serial PRIMARY KEY,
    registry_configurations text   NOT NULL,
    created_by              integer,
    create_timestamp        timestamp DEFAULT now(),
    modified_by             integer,
    modify_timestamp        timestamp DEFAULT now()
);

CREATE TABLE IF NOT EXISTS imported_immunizations (
    immunization_id               uuid PRIMARY KEY,
    enterprise_id                 varchar(5),
    practice_id                   varchar(4),
    registry_id                   integer,
    person_id                     uuid,
    enc_id                        uuid,
    location_id                   uuid,
    location_name                 varchar(100),
    vaccine_sequence_number       varchar(20),
    administration_date           timestamp,
    cvx_code                      varchar(20),
    cvx_description               varchar(200),
    substance_lot_nbr             varchar(50),
    substance_lot_expiration_date timestamp,
    manufacturer_code             varchar(20),
    manufacturer_desc             varchar(200),
    completion_status             varchar(30),
    action_code                   varchar(10),
    immunization_source           varchar(10),
    administration_notes          text,
    created_by                    integer,
    create_timestamp              timestamp DEFAULT now(),
    modified_by                   integer,
    modify_timestamp              timestamp DEFAULT now()
);
