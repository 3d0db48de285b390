-- EHR clinical tasks, provider approval queue and patient e-mails: the tables, and the SQL Server
-- functions, that the tasking/PAQ/e-mail data access (parts 248, 106, 181, GalraNo.EMR.Data) use in the tests.

-- getdate(): SQL Server's current date and time, as the statements write it.
CREATE OR REPLACE FUNCTION getdate() RETURNS timestamp LANGUAGE sql AS 'SELECT localtimestamp';

-- Ids: uuid here, text (varchar(36)) in person (022_sign_on.sql); SQL Server compares the two kinds
-- as the same. This operator lets a join such as u.pat_acct_id = p.person_id compare them as ids.
CREATE OR REPLACE FUNCTION uuid_eq_text(uuid, varchar) RETURNS boolean LANGUAGE sql IMMUTABLE AS 'SELECT $1 = $2::uuid';
DO $$
BEGIN
    IF NOT EXISTS (SELECT 1 FROM pg_operator WHERE oprname = '=' AND oprleft = 'uuid'::regtype AND oprright = 'varchar'::regtype) THEN
        CREATE OPERATOR = (LEFTARG = uuid, RIGHTARG = varchar, FUNCTION = uuid_eq_text);
    END IF;
END
$$;

-- People, users, providers and practices (GalraNo.EMR.Data.ListCacheLoader, the task and PAQ joins).
CREATE TABLE IF NOT EXISTS practice (
    enterprise_id varchar(5) NOT NULL,
    practice_id   varchar(4) NOT NULL PRIMARY KEY,
    practice_name varchar(100),
    delete_ind    char(1) DEFAULT 'N'
);
-- user_mstr and person are made by 022_sign_on.sql; the columns the EMR lists read are added here.
ALTER TABLE user_mstr ADD COLUMN IF NOT EXISTS enterprise_id varchar(5);
ALTER TABLE user_mstr ADD COLUMN IF NOT EXISTS last_name varchar(60);
ALTER TABLE user_mstr ADD COLUMN IF NOT EXISTS first_name varchar(60);
ALTER TABLE user_mstr ADD COLUMN IF NOT EXISTS mi varchar(1);
CREATE TABLE IF NOT EXISTS provider_mstr (
    provider_id uuid PRIMARY KEY,
    first_name  varchar(60),
    last_name   varchar(60),
    middle_name varchar(60),
    degree      varchar(20),
    description varchar(100),
    delete_ind  char(1) DEFAULT 'N'
);
CREATE TABLE IF NOT EXISTS provider_practice_mstr (
    provider_id    uuid NOT NULL,
    practice_id    varchar(4) NOT NULL,
    attending_ind  char(1),
    enable_paq_ind char(1),
    delete_ind     char(1) DEFAULT 'N',
    PRIMARY KEY (provider_id, practice_id)
);
CREATE TABLE IF NOT EXISTS user_provider_relationship (
    relationship_id   uuid PRIMARY KEY,
    relationship_desc varchar(30)
);
CREATE TABLE IF NOT EXISTS user_provider_xref (
    enterprise_id   varchar(5),
    practice_id     varchar(4) NOT NULL,
    user_id         integer NOT NULL,
    provider_id     uuid NOT NULL,
    relationship_id uuid,
    effective_date  timestamp,
    end_date        timestamp,
    PRIMARY KEY (practice_id, user_id, provider_id)
);
CREATE TABLE IF NOT EXISTS location_mstr (
    location_id      uuid PRIMARY KEY,
    location_name    varchar(100),
    place_of_service varchar(10),
    delete_ind       char(1) DEFAULT 'N'
);
CREATE TABLE IF NOT EXISTS universal_preferences (
    enterprise_id    varchar(5) NOT NULL,
    practice_id      varchar(4) NOT NULL,
    preference_id    integer NOT NULL,
    preference_name  varchar(100),
    preference_value varchar(2000),
    PRIMARY KEY (enterprise_id, practice_id, preference_id)
);
ALTER TABLE person ADD COLUMN IF NOT EXISTS last_name varchar(60);
ALTER TABLE person ADD COLUMN IF NOT EXISTS first_name varchar(60);
ALTER TABLE person ADD COLUMN IF NOT EXISTS middle_name varchar(60);
CREATE TABLE IF NOT EXISTS patient (
    enterprise_id varchar(5) NOT NULL,
    practice_id   varchar(4) NOT NULL,
    person_id     uuid NOT NULL,
    privacy_level integer,
    PRIMARY KEY (enterprise_id, practice_id, person_id)
);

-- Clinical tasks (part 248).
CREATE TABLE IF NOT EXISTS user_todo_list (
    enterprise_id    varchar(5),
    practice_id      varchar(4),
    user_id          integer,
    task_id          uuid PRIMARY KEY,
    task_priority    integer,
    task_due_date    timestamp,
    task_subj        varchar(255),
    task_desc        varchar(4000),
    task_assgn       char(1),
    task_owner       integer,
    task_completed   varchar(1),
    read_flag        char(1),
    pat_acct_id      uuid,
    pat_enc_id       uuid,
    pat_item_type    char(1),
    pat_item_id      varchar(36),
    pat_item_desc    varchar(255),
    task_deleted     varchar(1),
    rejected_ind     varchar(1),
    created_by       integer,
    modified_by      integer,
    create_timestamp timestamp,
    modify_timestamp timestamp
);
CREATE TABLE IF NOT EXISTS todo_assign (
    task_id       uuid NOT NULL,
    assigned_to   integer NOT NULL,
    responce_flag char(1),
    responce_date timestamp,
    PRIMARY KEY (task_id, assigned_to)
);
CREATE TABLE IF NOT EXISTS group_assign (
    task_id          uuid NOT NULL,
    group_id         integer NOT NULL,
    response         char(1),
    created_by       integer,
    modified_by      integer,
    create_timestamp timestamp,
    modify_timestamp timestamp,
    PRIMARY KEY (task_id, group_id)
);
CREATE TABLE IF NOT EXISTS todo_categ_xref (
    categ_id uuid NOT NULL,
    task_id  uuid NOT NULL,
    PRIMARY KEY (categ_id, task_id)
);

-- ng_get_todo_tasks: the tasks a user created or is assigned, of the practice, with the columns of the
-- task row reader (deleted/completed ones only when asked for; the tab, privacy, share and date filters
-- are not applied here).
CREATE OR REPLACE FUNCTION ng_get_todo_tasks(p_enterprise_id varchar, p_practice_id varchar, p_task_user_id integer,
    p_show_completed varchar, p_show_deleted varchar, p_show_assigned varchar, p_todo_comp_dept varchar,
    p_include_exclude varchar, p_tab_id uuid, p_patient_privacy integer, p_current_user_id varchar,
    p_start_date integer, p_end_date integer)
RETURNS TABLE (enterprise_id varchar, practice_id varchar, user_id integer, task_id uuid, task_priority integer,
    task_completed varchar, task_due_date timestamp, task_subj varchar, task_desc varchar, task_assgn char(1),
    task_owner integer, task_deleted varchar, read_flag char(1), rejected_ind varchar, pat_acct_id uuid, pat_enc_id uuid,
    pat_item_type char(1), pat_item_id varchar, pat_item_desc varchar, last_name varchar, first_name varchar,
    middle_name varchar, created_by integer, modified_by integer, create_timestamp timestamp, modify_timestamp timestamp,
    privacy_level integer)
LANGUAGE sql AS $$
    SELECT u.enterprise_id, u.practice_id, u.user_id, u.task_id, u.task_priority, u.task_completed, u.task_due_date,
           u.task_subj, u.task_desc, u.task_assgn, u.task_owner, u.task_deleted, u.read_flag, u.rejected_ind,
           u.pat_acct_id, u.pat_enc_id, u.pat_item_type, u.pat_item_id, u.pat_item_desc,
           p.last_name, p.first_name, p.middle_name, u.created_by, u.modified_by, u.create_timestamp,
           u.modify_timestamp, pa.privacy_level
      FROM user_todo_list u
      LEFT OUTER JOIN person p ON u.pat_acct_id = p.person_id
      LEFT OUTER JOIN patient pa ON pa.person_id = p.person_id AND pa.enterprise_id = p_enterprise_id AND pa.practice_id = p_practice_id
     WHERE u.enterprise_id = p_enterprise_id AND u.practice_id = p_practice_id
       AND (u.user_id = p_task_user_id OR EXISTS (SELECT 1 FROM todo_assign a WHERE a.task_id = u.task_id AND a.assigned_to = p_task_user_id))
       AND (p_show_completed = '1' OR upper(coalesce(u.task_completed, '0')) NOT IN ('1', 'Y'))
       AND (p_show_deleted = '1' OR upper(coalesce(u.task_deleted, '0')) NOT IN ('1', 'Y'))
     ORDER BY u.task_due_date, u.create_timestamp
$$;

-- Provider approval queue (part 106): a queued document, the queue's comments and its sign-off history.
CREATE TABLE IF NOT EXISTS patient_documents (
    document_id         uuid PRIMARY KEY,
    enterprise_id       varchar(5),
    practice_id         varchar(4),
    person_id           uuid,
    enc_id              uuid,
    document_desc       varchar(255),
    signoff_status      char(1),
    paq_provider_id     uuid,
    modified_by         integer,
    modify_timestamp    timestamp,
    modify_timestamp_tz integer
);
CREATE TABLE IF NOT EXISTS signoff_queue (
    item_key         uuid PRIMARY KEY,
    user_id          integer,
    item_type        char(1),
    item_notes       varchar(4000),
    created_by       integer,
    modified_by      integer,
    create_timestamp timestamp,
    modify_timestamp timestamp
);
CREATE TABLE IF NOT EXISTS paq_signoff_history (
    unique_id              uuid PRIMARY KEY,
    enterprise_id          varchar(5),
    practice_id            varchar(4),
    provider_id            uuid,
    person_id              uuid,
    enc_id                 uuid,
    item_type              char(1),
    item_id                uuid,
    item_name              varchar(255),
    item_file              varchar(255),
    item_format            varchar(20),
    signoff_user_id        integer,
    signoff_action         char(1),
    signoff_desc           varchar(255),
    reassigned_provider_id uuid,
    app_created_by         varchar(30),
    created_by             integer,
    modified_by            integer,
    create_timestamp       timestamp,
    modify_timestamp       timestamp,
    create_timestamp_tz    integer,
    modify_timestamp_tz    integer
);
CREATE TABLE IF NOT EXISTS signoff_map (
    practice_id varchar(4) NOT NULL,
    item_type   char(1) NOT NULL,
    item_name   varchar(100) NOT NULL,
    PRIMARY KEY (practice_id, item_type, item_name)
);

-- Patient e-mails filed in the chart (part 181 through GalraNo.EMR.Data).
CREATE TABLE IF NOT EXISTS patient_emails (
    email_id            uuid PRIMARY KEY,
    enterprise_id       varchar(5),
    practice_id         varchar(4),
    person_id           uuid,
    enc_id              uuid,
    email_desc          varchar(255),
    email_file          varchar(255),
    created_by          integer,
    create_timestamp    timestamp,
    create_timestamp_tz integer,
    modified_by         integer,
    modify_timestamp    timestamp,
    modify_timestamp_tz integer
);
