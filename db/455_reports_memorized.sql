-- Reports: memorized reports, as the report designer (010) saves a report definition through 134's
-- MMSaveReport and its save dialog (frmReportSave) reads the practice's report types; plainest form.
CREATE TABLE IF NOT EXISTS report_type_mstr (
    practice_id varchar(4) NOT NULL,
    report_type_id uuid NOT NULL PRIMARY KEY,
    description varchar(40),
    delete_ind char(1) DEFAULT 'N'
);
CREATE TABLE IF NOT EXISTS report_properties (
    practice_id varchar(4) NOT NULL,
    report_id uuid NOT NULL PRIMARY KEY,
    report_type_id uuid,
    description varchar(40),
    report_name varchar(75),
    report_type integer,
    main_title varchar(255), main_title_align integer, main_title_filter varchar(255),
    report_title varchar(255), report_title_align integer, report_title_filter varchar(255),
    sub_title varchar(255), sub_title_align integer, sub_title_filter varchar(255),
    header_date_prepared_format varchar(40), header_date_prepared_align integer,
    header_page_num_format varchar(40), header_page_num_align integer,
    practice_name_ind char(1), practice_name_align integer, practice_logo_ind char(1), practice_logo_align integer,
    free_form varchar(255), free_form_align integer,
    footer_date_prepared_format varchar(40), footer_date_prepared_align integer,
    footer_page_num_format varchar(40), footer_page_num_align integer,
    drill_type integer, drill_column integer, print_alignment integer, print_landscape_ind char(1),
    enc_ind char(1), invoices_ind char(1), neg_num_format integer, num_no_cents_ind char(1), num_no_zeros_ind char(1),
    self_pay_ind char(1), unposted_trans_ind char(1), unapplied_trans char(1), totals_only_ind char(1),
    report_total_desc varchar(30), sub_total_desc varchar(30), sub_total_count_ind char(1),
    always_print_header_ind char(1), always_print_footer_ind char(1), report_version varchar(20),
    accounts_ind char(1), budgets_ind char(1), line_wrapping_ind char(1), double_space_ind char(1),
    create_timestamp timestamp, created_by integer, modify_timestamp timestamp, modified_by integer,
    -- a report not yet run is saved with '' for when and by whom (SQL Server takes '' as its zero date and 0)
    last_run_by_timestamp varchar(30), last_run_by_user_id varchar(10), print_rpt_def_ind char(1), kbm_reminder_ind char(1)
);
CREATE TABLE IF NOT EXISTS report_columns (
    practice_id varchar(4) NOT NULL,
    report_id uuid NOT NULL,
    sequence_nbr integer NOT NULL,
    column_name varchar(75), column_width integer, column_align integer, column_format varchar(40),
    column_groupby_ind char(1), subtotal_ind char(1), subtotal_type integer, report_total_ind char(1),
    report_total_type integer, page_break_ind char(1), skip_line_ind char(1), column_count_ind char(1),
    empty_text varchar(40), filter_type integer, filter_data varchar(255), filter_expression integer,
    filter_column varchar(255), column_type integer, sort_order integer, sort_asc_ind char(1), data_column integer,
    repeat_column_ind char(1), aggregate_column_datafield varchar(255), groupby_column_datafield varchar(255),
    calc_column_ind char(1), orig_column_name varchar(75), column_alias integer, temp_table_type integer,
    sort_column varchar(255)
);
CREATE TABLE IF NOT EXISTS report_filter_columns (
    practice_id varchar(4) NOT NULL,
    report_id uuid NOT NULL,
    sequence_nbr integer NOT NULL,
    sql_statement varchar(255), data_type integer, filter_format varchar(40), default_data varchar(4000),
    filter_caption varchar(75), sql_number integer, date_type integer, filter_include_ind char(1),
    aging_date_ind char(1), specialty_character_string varchar(255)
);
CREATE TABLE IF NOT EXISTS report_temp_tables (
    practice_id varchar(4) NOT NULL,
    report_id uuid NOT NULL,
    temp_table_type integer,
    all_data_ind char(1),
    temp_table_filter_name varchar(255),
    include_data_not_equal_ind char(1)
);
CREATE TABLE IF NOT EXISTS report_temp_tables_data (
    practice_id varchar(4) NOT NULL,
    report_id uuid NOT NULL,
    temp_table_type integer,
    temp_table_data varchar(255)
);
CREATE TABLE IF NOT EXISTS report_addendum_lines (
    practice_id varchar(4) NOT NULL,
    report_id uuid NOT NULL,
    addendum_text varchar(255),
    column_align integer,
    seq_nbr integer
);
-- Who may run, change and save a memorized report: users and security groups.
CREATE TABLE IF NOT EXISTS report_usrs_allwd_run (practice_id varchar(4), report_id uuid, user_id integer);
CREATE TABLE IF NOT EXISTS report_usrs_allwd_modify (practice_id varchar(4), report_id uuid, user_id integer);
CREATE TABLE IF NOT EXISTS report_usrs_allwd_save (practice_id varchar(4), report_id uuid, user_id integer);
CREATE TABLE IF NOT EXISTS report_sec_grp_allwd_run (practice_id varchar(4), report_id uuid, group_id integer);
CREATE TABLE IF NOT EXISTS report_sec_grp_allwd_modify (practice_id varchar(4), report_id uuid, group_id integer);
CREATE TABLE IF NOT EXISTS report_sec_grp_allwd_save (practice_id varchar(4), report_id uuid, group_id integer);
-- 170 reads a record's row_timestamp with it (its single-record reads and writes).
ALTER TABLE report_properties ADD COLUMN IF NOT EXISTS row_timestamp timestamp DEFAULT now();
ALTER TABLE report_type_mstr ADD COLUMN IF NOT EXISTS row_timestamp timestamp DEFAULT now();
