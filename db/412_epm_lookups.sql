-- EPM lookups on the database: the zip code master that 152's zip code lookup (ProcessZip) and its
-- dialog read and write, with the county and country master lists (mstr_lists) that it names.
CREATE TABLE IF NOT EXISTS zip_mstr (
    zip               varchar(9) PRIMARY KEY,
    city              varchar(35),
    state             varchar(3),
    county_id         uuid,
    country_id        uuid,
    area_code         varchar(3),
    delete_ind        char(1) DEFAULT 'N',
    created_by        integer,
    create_timestamp  timestamp DEFAULT now(),
    modified_by       integer,
    modify_timestamp  timestamp DEFAULT now()
);

-- 070's code search and 216's search list the codes that are not hidden (delete_ind).
ALTER TABLE cpt4_code_mstr ADD COLUMN IF NOT EXISTS delete_ind char(1);
