-- What 227's 277 import (frmImport277u) reads and writes besides the claim_status tables (db/227): the claims
-- that it finds by patient control number and encounter, the claim's charges and requests (the newest request
-- takes the status), and the chart note that it writes for a claim-level status. Plainest form; tables that
-- another file makes first get the columns the import reads.
CREATE TABLE IF NOT EXISTS claims (
    claim_id  uuid
);
ALTER TABLE claims ADD COLUMN IF NOT EXISTS practice_id varchar(4);
ALTER TABLE claims ADD COLUMN IF NOT EXISTS enc_id uuid;
ALTER TABLE claims ADD COLUMN IF NOT EXISTS patient_control_nbr varchar(38);
ALTER TABLE claims ADD COLUMN IF NOT EXISTS claim_id_nbr integer;
ALTER TABLE claims ADD COLUMN IF NOT EXISTS create_timestamp timestamp DEFAULT now();

CREATE TABLE IF NOT EXISTS claim_charges (
    claim_id  uuid
);
ALTER TABLE claim_charges ADD COLUMN IF NOT EXISTS practice_id varchar(4);
ALTER TABLE claim_charges ADD COLUMN IF NOT EXISTS charge_payer_link_id varchar(36);
ALTER TABLE claim_charges ADD COLUMN IF NOT EXISTS create_timestamp timestamp DEFAULT now();

CREATE TABLE IF NOT EXISTS claim_requests (
    claim_request_id  uuid
);
ALTER TABLE claim_requests ADD COLUMN IF NOT EXISTS claim_id uuid;
ALTER TABLE claim_requests ADD COLUMN IF NOT EXISTS status_cat_code varchar(10);
ALTER TABLE claim_requests ADD COLUMN IF NOT EXISTS status_code varchar(10);
ALTER TABLE claim_requests ADD COLUMN IF NOT EXISTS claim_277_status char(1);
ALTER TABLE claim_requests ADD COLUMN IF NOT EXISTS create_timestamp timestamp DEFAULT now();
ALTER TABLE claim_requests ADD COLUMN IF NOT EXISTS modify_timestamp timestamp;

CREATE TABLE IF NOT EXISTS notes (
    note_id  uuid
);
ALTER TABLE notes ADD COLUMN IF NOT EXISTS practice_id varchar(4);
ALTER TABLE notes ADD COLUMN IF NOT EXISTS person_id uuid;
ALTER TABLE notes ADD COLUMN IF NOT EXISTS folder_id varchar(36);
ALTER TABLE notes ADD COLUMN IF NOT EXISTS encounter_id uuid;
ALTER TABLE notes ADD COLUMN IF NOT EXISTS description varchar(255);
ALTER TABLE notes ADD COLUMN IF NOT EXISTS share_ind char(1);
ALTER TABLE notes ADD COLUMN IF NOT EXISTS lockout_ind char(1);
ALTER TABLE notes ADD COLUMN IF NOT EXISTS delete_ind char(1);
ALTER TABLE notes ADD COLUMN IF NOT EXISTS textdata text;

-- The task rules that the import asks (211's MITAREXTaskAction, for each status of a found claim): per task action
-- the practice's members and their task types. No rows: no rule raises a task.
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
