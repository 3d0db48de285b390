-- The EHR task lists (248): to-do categories keyed by a GUID, as 248 writes them and todo_categ_xref (db/030) holds them;
-- the practice's task workgroups, numbered by the caller, and their users; the
-- users who let another user work their tasks (workflow_user_delegates) and whether a user is out of the office.
ALTER TABLE todo_categ_list ADD COLUMN IF NOT EXISTS delete_ind char(1) DEFAULT 'N';

CREATE TABLE IF NOT EXISTS task_workgroup_mstr (
    enterprise_id     varchar(5),
    practice_id       varchar(4),
    workgroup_id      integer       NOT NULL,
    workgroup_name    varchar(100),
    workgroup_desc    varchar(255),
    workgroup_type    varchar(1),
    delete_ind        char(1)       DEFAULT 'N',
    created_by        integer,
    create_timestamp  timestamp,
    modified_by       integer,
    modify_timestamp  timestamp
);
-- db/440 declares the table with a text key and fewer columns; the task lists number their workgroups.
DO $$
BEGIN
    IF EXISTS (SELECT 1 FROM information_schema.columns WHERE table_name = 'task_workgroup_mstr' AND column_name = 'workgroup_id'
               AND data_type <> 'integer') THEN
        ALTER TABLE task_workgroup_mstr ALTER COLUMN workgroup_id TYPE integer USING workgroup_id::integer;
    END IF;
END
$$;
ALTER TABLE task_workgroup_mstr ADD COLUMN IF NOT EXISTS enterprise_id varchar(5);
ALTER TABLE task_workgroup_mstr ADD COLUMN IF NOT EXISTS workgroup_desc varchar(255);
ALTER TABLE task_workgroup_mstr ADD COLUMN IF NOT EXISTS workgroup_type varchar(1);
ALTER TABLE task_workgroup_mstr ADD COLUMN IF NOT EXISTS created_by integer;
ALTER TABLE task_workgroup_mstr ADD COLUMN IF NOT EXISTS create_timestamp timestamp;
ALTER TABLE task_workgroup_mstr ADD COLUMN IF NOT EXISTS modified_by integer;
ALTER TABLE task_workgroup_mstr ADD COLUMN IF NOT EXISTS modify_timestamp timestamp;

CREATE TABLE IF NOT EXISTS task_workgroup_user_xref (
    workgroup_id      integer   NOT NULL,
    user_id           integer   NOT NULL,
    created_by        integer,
    create_timestamp  timestamp,
    PRIMARY KEY (workgroup_id, user_id)
);

CREATE TABLE IF NOT EXISTS workflow_user_delegates (
    practice_id              varchar(4)  NOT NULL,
    user_id                  integer     NOT NULL,
    delegate_user_id         integer     NOT NULL,
    workflow_use_always_ind  char(1)     NOT NULL DEFAULT 'N',
    tasks_ind                char(1)     NOT NULL DEFAULT 'N',
    PRIMARY KEY (practice_id, user_id, delegate_user_id)
);

CREATE TABLE IF NOT EXISTS sched_user_out_of_office (
    practice_id        varchar(4)  NOT NULL,
    user_id            integer     NOT NULL,
    out_of_office_ind  char(1),
    scheduled_ind      char(1),
    PRIMARY KEY (practice_id, user_id)
);

-- A user is out of the office at the practice while their out-of-office flag is set.
CREATE OR REPLACE FUNCTION fn_is_user_out_of_office(p_practice_id varchar, p_user_id integer) RETURNS boolean LANGUAGE sql AS $$
    SELECT EXISTS (SELECT 1 FROM sched_user_out_of_office WHERE practice_id = p_practice_id AND user_id = p_user_id AND out_of_office_ind = 'Y')
$$;
