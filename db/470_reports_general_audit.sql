-- Reports: what the general report definitions (082) read beyond db/454, in its plainest form.

-- Data maintenance audit log (082 modDataIntegAudit): the fixes the data maintenance made (up to three columns each,
-- before and after), by practice and encounter, with the description of the error that each fixed.
CREATE TABLE IF NOT EXISTS dm_auto_fix_mstr (
    error_nbr integer NOT NULL PRIMARY KEY,
    description varchar(170) NOT NULL
);
CREATE TABLE IF NOT EXISTS dm_auto_fix_log (
    practice_id char(4) NOT NULL,
    error_nbr integer NOT NULL,
    enc_nbr numeric(12,0),
    source_table varchar(40) NOT NULL,
    column_name1 varchar(36),
    pre1 varchar(36),
    post1 varchar(36),
    column_name2 varchar(36),
    pre2 varchar(36),
    post2 varchar(36),
    column_name3 varchar(36),
    pre3 varchar(36),
    post3 varchar(36),
    process_date varchar(8),
    create_timestamp timestamp NOT NULL,
    via_report_ind char(1) NOT NULL
);
