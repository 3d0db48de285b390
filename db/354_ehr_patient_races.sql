-- 201's race form: the races offered (mstr_lists of type 'race', without the deleted ones) and the patient's races in
-- their order (person_race_xref). mstr_lists is also the master list that 053's immunization query and 036 read.
CREATE TABLE IF NOT EXISTS mstr_lists (
    mstr_list_type       varchar(30),
    mstr_list_item_id    uuid,
    mstr_list_item_desc  varchar(80),
    delete_ind           char(1)       NOT NULL DEFAULT 'N'
);

CREATE TABLE IF NOT EXISTS person_race_xref (
    person_id         uuid          NOT NULL,
    race_item_id      uuid          NOT NULL,
    race              varchar(80),
    race_order        integer,
    created_by        integer,
    create_timestamp  timestamp,
    modified_by       integer,
    modify_timestamp  timestamp,
    PRIMARY KEY (person_id, race_item_id)
);
