-- Reports: the tables that the general report definitions (082) read, in their plainest form.

-- Patient status (082 modPatientStatus): a practice's patient statuses, their scheduling option (A none,
-- B conflict, C prevent) and alert flag, and who made and changed each.
CREATE TABLE IF NOT EXISTS patient_status_mstr (
    practice_id varchar(4) NOT NULL,
    patient_status_id uuid NOT NULL PRIMARY KEY,
    description varchar(40),
    appt_sched_opt char(1),
    alerts_ind char(1),
    delete_ind char(1) DEFAULT 'N',
    note varchar(255),
    created_by integer,
    create_timestamp timestamp,
    modified_by integer,
    modify_timestamp timestamp
);
