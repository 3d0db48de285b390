-- Shared dialogs (parts 050 inclusion/exclusion lists, 076 common search dialogs): the tables their jobs read and write.

-- 050: whom a user's patient list is shared with (share type I, E, B or N per user), and the list itself.
ALTER TABLE security_groups ADD COLUMN IF NOT EXISTS description varchar(100);
CREATE TABLE IF NOT EXISTS user_filter (
    user_id            integer     NOT NULL,
    enterprise_id      varchar(5)  NOT NULL,
    practice_id        varchar(4)  NOT NULL,
    patient_share_type char(1),
    PRIMARY KEY (user_id, enterprise_id, practice_id)
);
CREATE TABLE IF NOT EXISTS user_person_filter (
    enterprise_id varchar(5)  NOT NULL,
    practice_id   varchar(4)  NOT NULL,
    user_id       integer     NOT NULL,
    person_id     uuid        NOT NULL,
    incl_ind      char(1),
    excl_ind      char(1),
    share_ind     char(1),
    PRIMARY KEY (enterprise_id, practice_id, user_id, person_id)
);
CREATE TABLE IF NOT EXISTS incl_list_audit (
    uniq_id          uuid        NOT NULL PRIMARY KEY,
    enterprise_id    varchar(5)  NOT NULL,
    practice_id      varchar(4)  NOT NULL,
    user_id          integer     NOT NULL,
    person_id        uuid        NOT NULL,
    operation        char(1),
    created_by       integer,
    create_timestamp timestamp
);
CREATE TABLE IF NOT EXISTS user_patient_share (
    enterprise_id varchar(5)  NOT NULL,
    practice_id   varchar(4)  NOT NULL,
    from_user_id  integer     NOT NULL,
    user_id       integer     NOT NULL,
    PRIMARY KEY (enterprise_id, practice_id, from_user_id, user_id)
);
-- newid(): SQL Server's new unique id, as the statements write it.
CREATE OR REPLACE FUNCTION newid() RETURNS uuid LANGUAGE sql AS 'SELECT gen_random_uuid()';

-- 076: the diagnosis severities the severity search dialog lists.
CREATE TABLE IF NOT EXISTS diagnosis_severity_mstr (
    severity_id varchar(36)  NOT NULL PRIMARY KEY,
    description varchar(100),
    note        varchar(255),
    delete_ind  char(1)      DEFAULT 'N'
);
