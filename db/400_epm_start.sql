-- The EPM program's start (170's database opening, its code tables, 110's login, 141's licence check), as the
-- SQL Server stand-in (stubs/SqlServer) runs it: the columns that the start reads.
ALTER TABLE sys_info ADD COLUMN IF NOT EXISTS epm_image_storage_type char(1);
ALTER TABLE sys_info ADD COLUMN IF NOT EXISTS epm_image_unc_path varchar(255);
ALTER TABLE sys_info ADD COLUMN IF NOT EXISTS epm_image_alt_data_source varchar(60);
ALTER TABLE sys_info ADD COLUMN IF NOT EXISTS epm_pay_entry_acct_limit integer;
ALTER TABLE sys_info ADD COLUMN IF NOT EXISTS report_read_unc_ind char(1);
ALTER TABLE sys_info ADD COLUMN IF NOT EXISTS single_signon_parms varchar(255);

-- This database's site in a replicated set (one row).
CREATE TABLE IF NOT EXISTS local_site_info (
    site_id           varchar(10),
    replication_role  char(1)
);

ALTER TABLE code_tables ADD COLUMN IF NOT EXISTS attribute1 varchar(80);
ALTER TABLE code_tables ADD COLUMN IF NOT EXISTS row_timestamp timestamp DEFAULT now();
ALTER TABLE sys_info ADD COLUMN IF NOT EXISTS enable_close_ind char(1);

-- The stations signed on, as the login and the licence check read them.
ALTER TABLE active_stations ADD COLUMN IF NOT EXISTS enterprise_id varchar(5);
ALTER TABLE active_stations ADD COLUMN IF NOT EXISTS practice_id varchar(4);
ALTER TABLE active_stations ADD COLUMN IF NOT EXISTS hwnd integer;
-- The product is kept as text: 110 compares it with its product's name and number, 141 with its number.
ALTER TABLE active_stations ALTER COLUMN product_id TYPE varchar(10);
ALTER TABLE mstr_lists ADD COLUMN IF NOT EXISTS row_timestamp timestamp DEFAULT now();
