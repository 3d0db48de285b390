-- EPM system screens (235), in their plainest form: the practice closing's check for unposted batches
-- (batches; 113's business model writes its rows), the sliding fee verification and the family information.

-- A batch of the practice (batch_nbr, batch_date), posted once posted_date (yyyymmdd text, blank or null when
-- unposted) is set; delete_ind 'Y' marks a deleted batch.
CREATE TABLE IF NOT EXISTS batches (
    practice_id varchar(4),
    batch_nbr   varchar(10),
    batch_date  timestamp
);
ALTER TABLE batches ADD COLUMN IF NOT EXISTS posted_date varchar(8);
ALTER TABLE batches ADD COLUMN IF NOT EXISTS delete_ind char(1);

-- An appointment's resources (appointment_members, made by 431) name its day as the appointment does (yyyymmdd
-- text, appointments.appt_date): the EPM joins the two on it.
ALTER TABLE appointment_members ALTER COLUMN appt_date TYPE varchar(8) USING to_char(appt_date::timestamp, 'YYYYMMDD');

-- The practice closing (235 frmPracticeClosing) signs the practice's row as it updates its closing dates.
ALTER TABLE practice_misc ADD COLUMN IF NOT EXISTS modified_by integer;
ALTER TABLE practice_misc ADD COLUMN IF NOT EXISTS modify_timestamp timestamp;

-- Sliding fee schedules (the master file: a schedule is offered while today lies between its dates, for the practices
-- whose master files name it in practice_mstr_files) and each schedule's fee mode (L line-item, V encounter).
CREATE TABLE IF NOT EXISTS sliding_fee_sched_mstr (
    sliding_fee_id uuid,
    description    varchar(40),
    eff_date       timestamp,
    exp_date       timestamp,
    delete_ind     char(1)
);
CREATE TABLE IF NOT EXISTS sliding_fee_sch_dtl_descs (
    sliding_fee_id    uuid,
    schedule_fee_mode char(1)
);

-- A schedule verified for a person (practice_person_sliding_fee) or an encounter (enc_sliding_fee_schedules) from
-- eff_date to exp_date (yyyymmdd), in the order seq_nbr gives.
CREATE TABLE IF NOT EXISTS practice_person_sliding_fee (
    practice_id                 varchar(4),
    person_id                   uuid,
    person_sliding_fee_sched_id uuid,
    sliding_fee_id              uuid,
    eff_date                    varchar(8),
    exp_date                    varchar(8),
    seq_nbr                     integer,
    created_by                  integer,
    create_timestamp            timestamp,
    modified_by                 integer,
    modify_timestamp            timestamp
);
CREATE TABLE IF NOT EXISTS enc_sliding_fee_schedules (
    practice_id                  varchar(4),
    enc_id                       uuid,
    enc_sliding_fee_schedules_id uuid,
    sliding_fee_id               uuid,
    eff_date                     varchar(8),
    exp_date                     varchar(8),
    seq_nbr                      integer,
    created_by                   integer,
    create_timestamp             timestamp,
    modified_by                  integer,
    modify_timestamp             timestamp
);

-- A head of household's family information from eff_date to exp_date (yyyymmdd): family size, the income as entered
-- for its interval (A annual, M monthly, W weekly) and as a year's income, whether the income was refused.
CREATE TABLE IF NOT EXISTS practice_person_family_info (
    practice_id            varchar(4),
    person_id              uuid,
    person_family_info_id  uuid,
    family_size_nbr        integer,
    family_income          numeric(19,2),
    family_income_interval char(1),
    family_annual_income   numeric(19,4),
    refused_to_report_ind  char(1),
    verify_date            varchar(8),
    eff_date               varchar(8),
    exp_date               varchar(8),
    created_by             integer,
    create_timestamp       timestamp,
    modified_by            integer,
    modify_timestamp       timestamp
);

-- Sliding fee actions taken on an encounter ('O' a slide applied), and a patient's head of household.
CREATE TABLE IF NOT EXISTS sliding_fee_adjustment_log (
    practice_id         varchar(4),
    enc_id              uuid,
    sliding_fee_action  char(1)
);
ALTER TABLE patient ADD COLUMN IF NOT EXISTS head_of_household_id uuid;
