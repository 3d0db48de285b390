-- Task actions (211): the rules that raise a task on a practice event (task_type_action and its members, made by
-- db/422), the task types, the tasks, and the procedures that the rule engine calls, in their plainest form: a
-- task is allowed while no open task of its type is held for its sources; an added task is one task_mstr row
-- (subject from its type) whose id comes back; no auto worker is set up.
CREATE TABLE IF NOT EXISTS task_type_action (
    task_type_action_id  varchar(36)
);
ALTER TABLE task_type_action ADD COLUMN IF NOT EXISTS task_action_id integer;
ALTER TABLE task_type_action ADD COLUMN IF NOT EXISTS action_type varchar(10);
ALTER TABLE task_type_action ADD COLUMN IF NOT EXISTS source_type varchar(10);
CREATE TABLE IF NOT EXISTS task_type_action_members (
    task_type_action_member_id  varchar(36)
);
ALTER TABLE task_type_action_members ADD COLUMN IF NOT EXISTS task_type_action_id varchar(36);
ALTER TABLE task_type_action_members ADD COLUMN IF NOT EXISTS practice_id varchar(4);
ALTER TABLE task_type_action_members ADD COLUMN IF NOT EXISTS task_type_id varchar(36);
ALTER TABLE task_type_action_members ADD COLUMN IF NOT EXISTS completion_reason varchar(80);
ALTER TABLE task_type_action_members ADD COLUMN IF NOT EXISTS task_type_action_parm1 varchar(80);
ALTER TABLE task_type_action_members ADD COLUMN IF NOT EXISTS task_type_action_parm2 varchar(80);
ALTER TABLE task_type_action_members ADD COLUMN IF NOT EXISTS task_type_action_parm3 varchar(80);
ALTER TABLE task_type_action_members ADD COLUMN IF NOT EXISTS task_type_action_parm4 varchar(80);
CREATE TABLE IF NOT EXISTS task_typ_act_mbr_parms (
    practice_id                 varchar(4),
    task_type_action_member_id  varchar(36),
    parm_value                  varchar(80)
);

CREATE TABLE IF NOT EXISTS task_type_mstr (
    task_type_id         varchar(36) NOT NULL,
    description          varchar(80),
    delete_ind           char(1) DEFAULT 'N'
);

CREATE TABLE IF NOT EXISTS task_mstr (
    task_id              varchar(36) NOT NULL,
    enterprise_id        varchar(5),
    practice_id          varchar(4),
    task_type_id         uuid,
    task_type_action_member_id varchar(36),
    task_action_id       integer,
    source1_id           varchar(36),
    source2_id           varchar(36),
    source3_id           varchar(36),
    source_type          varchar(10),
    subject              varchar(80),
    task_details         varchar(255),
    start_date           varchar(8),
    due_date             varchar(8),
    task_origin          varchar(10),
    completed_ind        char(1) DEFAULT 'N',
    basis_parm1          varchar(80),
    basis_parm2          varchar(80),
    basis_parm3          varchar(80),
    basis_parm4          varchar(80),
    created_by           integer,
    create_timestamp     timestamp DEFAULT now()
);

CREATE OR REPLACE FUNCTION ng_allow_add_task(pi_enterpriseid varchar, pi_practiceid varchar, pi_source1id varchar,
    pi_source2id varchar, pi_source3id varchar, pi_sourcetype varchar, pi_source3type varchar, pi_tasktypeid varchar,
    OUT po_count integer) AS $$
    SELECT count(*)::integer FROM task_mstr t
    WHERE t.practice_id = pi_practiceid AND t.task_type_id = pi_tasktypeid AND t.completed_ind = 'N'
      AND t.source1_id IS NOT DISTINCT FROM pi_source1id AND t.source2_id IS NOT DISTINCT FROM pi_source2id
$$ LANGUAGE sql;

CREATE OR REPLACE FUNCTION ng_add_task(pi_enterpriseid varchar, pi_practiceid varchar, pi_source1id varchar,
    pi_source2id varchar, pi_source3id varchar, pi_sourcetype varchar, pi_source3type varchar, pi_tasktypeid varchar,
    pi_tasktypeactionmemid varchar, pi_taskactionid integer, pi_basisparm1 varchar, pi_basisparm2 varchar,
    pi_basisparm3 varchar, pi_basisparm4 varchar, pi_basisparm5 varchar, pi_basisparm6 varchar, pi_basisparm7 varchar,
    pi_basisparm8 varchar, pi_basisparm9 varchar, pi_basisparm10 varchar, pi_taskorigin varchar, pi_createdby integer,
    pi_attachmentid varchar, pi_attachmenttype varchar, pi_rsncoderesppayer varchar, pi_rsncodedesc varchar,
    INOUT pio_taskid varchar DEFAULT NULL) AS $$
BEGIN
    pio_taskid := upper(gen_random_uuid()::text);
    INSERT INTO task_mstr (task_id, enterprise_id, practice_id, task_type_id, task_type_action_member_id, task_action_id,
        source1_id, source2_id, source3_id, source_type, subject, start_date, task_origin, basis_parm1, basis_parm2,
        basis_parm3, basis_parm4, created_by)
    VALUES (pio_taskid, pi_enterpriseid, pi_practiceid, pi_tasktypeid, pi_tasktypeactionmemid, pi_taskactionid,
        pi_source1id, pi_source2id, pi_source3id, pi_sourcetype,
        (SELECT description FROM task_type_mstr WHERE task_type_id = pi_tasktypeid), to_char(now(), 'YYYYMMDD'),
        pi_taskorigin, pi_basisparm1, pi_basisparm2, pi_basisparm3, pi_basisparm4, pi_createdby);
END
$$ LANGUAGE plpgsql;

CREATE OR REPLACE FUNCTION ng_allow_auto_work_task(pi_enterpriseid varchar, pi_practiceid varchar, pi_source1id varchar,
    pi_source2id varchar, pi_source3id varchar, pi_sourcetype varchar, pi_source3type varchar, pi_tasktypeid varchar,
    OUT po_autoworkerid integer) AS $$
    SELECT 0
$$ LANGUAGE sql;

-- The task actions (events) that rules can be set up on.
CREATE TABLE IF NOT EXISTS task_actions (
    task_action_id       integer NOT NULL,
    description          varchar(80)
);
