-- 053 (registry query): the patient's id at each registry (kept from the registry's answer, read back for the next
-- query); the answer's country and county are looked up in the master lists (mstr_lists, db/354).
CREATE TABLE IF NOT EXISTS person_external_xref (
    external_system_id integer NOT NULL,
    person_id          uuid    NOT NULL,
    external_id        varchar(60),
    created_by         integer,
    create_timestamp   timestamp DEFAULT now(),
    modified_by        integer,
    modify_timestamp   timestamp DEFAULT now(),
    PRIMARY KEY (external_system_id, person_id)
);

