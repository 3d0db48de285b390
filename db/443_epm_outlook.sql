-- The Outlook export (230): the columns of the schedule that it copies into the user's calendar (the resource's
-- appointments, their patients' names and lengths, the user's mail profile) and of the user's tasks.
ALTER TABLE user_mstr ADD COLUMN IF NOT EXISTS email_profile varchar(60);
ALTER TABLE practice_as ADD COLUMN IF NOT EXISTS practice_id varchar(4);
ALTER TABLE appointments ADD COLUMN IF NOT EXISTS last_name varchar(60);
ALTER TABLE appointments ADD COLUMN IF NOT EXISTS first_name varchar(60);
ALTER TABLE appointments ADD COLUMN IF NOT EXISTS duration integer;
ALTER TABLE appointments ADD COLUMN IF NOT EXISTS appt_type char(1);
ALTER TABLE appointments ADD COLUMN IF NOT EXISTS description varchar(255);
ALTER TABLE appointments ADD COLUMN IF NOT EXISTS details varchar(255);
ALTER TABLE appointments ADD COLUMN IF NOT EXISTS user_defined1 varchar(60);
ALTER TABLE appointments ADD COLUMN IF NOT EXISTS user_defined2 varchar(60);
ALTER TABLE appointments ADD COLUMN IF NOT EXISTS proc_as_precept_ind char(1);
ALTER TABLE appointments ADD COLUMN IF NOT EXISTS rendering_provider_id uuid;
ALTER TABLE appointments ADD COLUMN IF NOT EXISTS refer_provider_id uuid;

-- Who a task goes to (its recipients); a task's status and deletion.
CREATE TABLE IF NOT EXISTS task_user_xref (
    practice_id          varchar(4),
    task_id              varchar(36),
    user_id              integer,
    task_recipient_ind   char(1)
);
ALTER TABLE task_mstr ADD COLUMN IF NOT EXISTS task_status integer;
ALTER TABLE task_mstr ADD COLUMN IF NOT EXISTS delete_ind char(1) DEFAULT 'N';
