-- 053 (registry query): the patient's id at each registry (kept from the registry's answer, read back for the next
-- query) and the master lists the answer's country and county are looked up in.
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

CREATE TABLE IF NOT EXISTS mstr_lists (
    mstr_list_type      varchar(30),
    mstr_list_item_id   uuid,
    mstr_list_item_desc varchar(80)
);
