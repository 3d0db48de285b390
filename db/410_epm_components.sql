-- EPM components on the database: the columns that their jobs read and write beyond the earlier files.
-- 017 ActiveStations (Load, Save, Delete): the station's open patient, encounter, document and function; ids are
-- kept as the EPM writes them (upper-case text).
ALTER TABLE active_stations ADD COLUMN IF NOT EXISTS person_id citext;
ALTER TABLE active_stations ADD COLUMN IF NOT EXISTS enc_id citext;
ALTER TABLE active_stations ADD COLUMN IF NOT EXISTS location_id citext;
ALTER TABLE active_stations ADD COLUMN IF NOT EXISTS encounter_date varchar(8);
ALTER TABLE active_stations ADD COLUMN IF NOT EXISTS os_user_name varchar(60);
ALTER TABLE active_stations ADD COLUMN IF NOT EXISTS item_id varchar(36);
ALTER TABLE active_stations ADD COLUMN IF NOT EXISTS item_type integer;
ALTER TABLE active_stations ADD COLUMN IF NOT EXISTS function_name varchar(60);
ALTER TABLE active_stations ADD COLUMN IF NOT EXISTS function_type varchar(60);
ALTER TABLE active_stations ADD COLUMN IF NOT EXISTS jsession_id varchar(255);
ALTER TABLE active_stations ADD COLUMN IF NOT EXISTS modify_timestamp timestamp DEFAULT now();

-- 024 AppHelper: the signature columns that Hide's update of a master-file row writes. (Its window positions,
-- SaveFormLocation and LoadFormLocation, are kept in user_listcolumn_preferences, made by 423.)
ALTER TABLE library_mstr ADD COLUMN IF NOT EXISTS modified_by integer;
ALTER TABLE library_mstr ADD COLUMN IF NOT EXISTS modify_timestamp timestamp;

-- 059 WhoWhen: who made and last changed a record, and when, as the chart detail (094) shows it for its patient row.
ALTER TABLE patient ADD COLUMN IF NOT EXISTS created_by integer;
ALTER TABLE patient ADD COLUMN IF NOT EXISTS create_timestamp timestamp DEFAULT now();
ALTER TABLE patient ADD COLUMN IF NOT EXISTS create_timestamp_tz integer;
ALTER TABLE patient ADD COLUMN IF NOT EXISTS modified_by integer;
ALTER TABLE patient ADD COLUMN IF NOT EXISTS modify_timestamp timestamp DEFAULT now();
ALTER TABLE patient ADD COLUMN IF NOT EXISTS modify_timestamp_tz integer;

-- 013 BbpSupport: a background batch run (bbp_run_session) of a package job, its job type, settings and practices,
-- the export files to e-mail and the package history that the run writes.
CREATE TABLE IF NOT EXISTS bbp_run_session (
    run_session_id                 varchar(36),
    package_id                     varchar(36),
    package_job_id                 varchar(36),
    job_number                     integer,
    user_id                        integer,
    user_practice_id               varchar(4),
    process_id                     integer,
    exclude_holiday_practice_list  varchar(255)
);
CREATE TABLE IF NOT EXISTS bbp_package_job (
    package_job_id  varchar(36),
    job_type_code   integer,
    practice_id     varchar(4)
);
CREATE TABLE IF NOT EXISTS bbp_job_type (
    job_type_code         integer,
    perm_pos_operation    integer,
    practice_option_code  char(1)
);
CREATE TABLE IF NOT EXISTS bbp_setting_type (
    setting_type_code         integer,
    setting_name              varchar(100),
    setting_data_source_code  integer
);
CREATE TABLE IF NOT EXISTS bbp_package_job_setting (
    package_job_setting_id  varchar(36),
    package_job_id          varchar(36),
    setting_type_code       integer,
    setting_value           varchar(2000)
);
CREATE TABLE IF NOT EXISTS bbp_package_job_practice (
    package_job_id  varchar(36),
    practice_id     varchar(4)
);
CREATE TABLE IF NOT EXISTS bbp_run_session_email (
    run_session_email_id  varchar(36),
    run_session_id        varchar(36),
    package_job_id        varchar(36),
    file_to_email         varchar(255),
    email_address_list    varchar(1000),
    create_timestamp      timestamp,
    created_by            integer,
    modify_timestamp      timestamp,
    modified_by           integer
);
CREATE TABLE IF NOT EXISTS bbp_package_history (
    package_history_id     varchar(36),
    run_session_id         varchar(36),
    package_id             varchar(36),
    job_number             integer,
    exit_code              integer,
    exit_description       varchar(1000),
    processed_items_count  integer
);
CREATE TABLE IF NOT EXISTS bbp_package_history_detail (
    package_history_detail_id  varchar(36),
    package_history_id         varchar(36),
    details                    varchar(2700),
    create_timestamp           timestamp,
    created_by                 integer,
    modify_timestamp           timestamp,
    modified_by                integer
);

-- 115 SessionAlerts: a chart's (C) or account's (A) alerts, and the procedure that gives the session's system alert
-- messages (code and text: future appointments, tasks, bad debt, ...). The rules by which the procedure derives those
-- messages from other tables are in no file: in its plainest form it gives none, so the box lists the chart's and
-- account's own alerts.
CREATE TABLE IF NOT EXISTS patient_alerts (
    practice_id       varchar(4),
    alert_id          varchar(36),
    source_id         citext,
    source_type       char(1),
    subject           varchar(100),
    description       text,
    link_id           varchar(36),
    delete_ind        char(1) DEFAULT 'N',
    expiration_date   varchar(8),
    create_timestamp  timestamp DEFAULT now(),
    row_timestamp     timestamp DEFAULT now()
);

CREATE OR REPLACE FUNCTION ng_get_alert_msgs(pi_practice_id varchar, pi_src_person_id varchar, pi_today varchar,
    pi_view_ind varchar, pi_reference_scheduling_ind varchar, pi_enterprise_id varchar, pi_user_id varchar)
    RETURNS TABLE (alert_code varchar, alert_msg varchar) AS $$
    SELECT NULL::varchar, NULL::varchar WHERE false;
$$ LANGUAGE sql;
