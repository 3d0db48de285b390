-- The practice preferences screen (200 frmPracticePrefs) reads and writes the practice preference tables
-- that 267's caches select (411 and earlier make them). Beside those it needs the statements page's first user
-- defined line (practice_defaults.def_stmt_info, which its statements load selects) and the medical necessity
-- advisor messages of its general page (advisor_messages, group 8). The screen's reads and writes take each row's
-- row version (row_timestamp), as enterprise_prefs' do.
ALTER TABLE practice_defaults ADD COLUMN IF NOT EXISTS def_stmt_info varchar(255);

CREATE TABLE IF NOT EXISTS advisor_messages (
    practice_id varchar(4),
    group_id int,
    message varchar(255),
    href_link varchar(255)
);

ALTER TABLE practice_misc ADD COLUMN IF NOT EXISTS row_timestamp bytea;
ALTER TABLE practice_defaults ADD COLUMN IF NOT EXISTS row_timestamp bytea;
ALTER TABLE practice_forms ADD COLUMN IF NOT EXISTS row_timestamp bytea;
ALTER TABLE practice_ud ADD COLUMN IF NOT EXISTS row_timestamp bytea;
ALTER TABLE practice_tasks ADD COLUMN IF NOT EXISTS row_timestamp bytea;
ALTER TABLE practice_alerts ADD COLUMN IF NOT EXISTS row_timestamp bytea;
ALTER TABLE practice_budget ADD COLUMN IF NOT EXISTS row_timestamp bytea;
ALTER TABLE practice_tax ADD COLUMN IF NOT EXISTS row_timestamp bytea;
ALTER TABLE practice_as ADD COLUMN IF NOT EXISTS row_timestamp bytea;
ALTER TABLE advisor_messages ADD COLUMN IF NOT EXISTS row_timestamp bytea;

-- The screen's load hides the discount and benefit options that the system says to hide.
ALTER TABLE sys_info ADD COLUMN IF NOT EXISTS hide_discount_ind char(1);
ALTER TABLE sys_info ADD COLUMN IF NOT EXISTS hide_benefit_info_ind char(1);

-- Lists that the screen's load fills: the contract edits' roles, the approval profiles and the practice's default
-- account profile (tasks), the behavioral health base minute rounding.
CREATE TABLE IF NOT EXISTS contract_edits (
    contract_edit_id int,
    description varchar(255)
);
ALTER TABLE practice_contract_edits ADD COLUMN IF NOT EXISTS roles_display_only char(1);
CREATE TABLE IF NOT EXISTS contract_edit_sec_group (
    practice_id varchar(4),
    contract_edit_sec_grp_id varchar(36),
    sec_group_id int
);
CREATE TABLE IF NOT EXISTS approval_profile_mstr (
    approval_profile_id varchar(36),
    practice_id varchar(4),
    description varchar(255),
    delete_ind char(1)
);
CREATE TABLE IF NOT EXISTS approval_profile_xref (
    approval_profile_id varchar(36),
    location_id varchar(36),
    delete_ind char(1)
);
ALTER TABLE practice_tasks ADD COLUMN IF NOT EXISTS account_profile_id varchar(36);
CREATE TABLE IF NOT EXISTS payer_mstr_bh_min_rnd (
    payer_id varchar(36),
    bh_base_min_sim_cd varchar(40),
    bh_bill_rounding_base_cd varchar(40),
    practice_id varchar(4)
);

-- The sliding fee alerts grid's flags.
ALTER TABLE practice_misc ADD COLUMN IF NOT EXISTS slide_alert_schedule_ind char(1);
ALTER TABLE practice_misc ADD COLUMN IF NOT EXISTS slide_alert_discount_ind char(1);
ALTER TABLE practice_misc ADD COLUMN IF NOT EXISTS slide_alert_family_size_ind char(1);
ALTER TABLE practice_misc ADD COLUMN IF NOT EXISTS slide_alert_income_ind char(1);
ALTER TABLE practice_misc ADD COLUMN IF NOT EXISTS slide_alert_min_value_ind char(1);
ALTER TABLE practice_misc ADD COLUMN IF NOT EXISTS slide_alert_verify_dt_ind char(1);

-- The patient info bar page (009's PatientInfoBarPreferencesControl) lists the demographics templates with their
-- permission positions and the demographics tables.
ALTER TABLE templates ADD COLUMN IF NOT EXISTS perm_pos int;
ALTER TABLE templates ADD COLUMN IF NOT EXISTS template_display_name varchar(255);
ALTER TABLE templates ADD COLUMN IF NOT EXISTS source_template varchar(255);
CREATE TABLE IF NOT EXISTS tables (
    table_name varchar(128),
    table_type varchar(40)
);

-- The electronic billing page's type of bill: the UB-92 facility types (the first digit), as the facility type
-- combo lists them (code_tables 'ub92_facility_type').
INSERT INTO code_tables (code_type, code, description)
SELECT 'ub92_facility_type', v.code, v.description
FROM (VALUES
    ('1', 'Hospital'), ('2', 'Skilled Nursing'), ('3', 'Home Health'),
    ('4', 'Religious Nonmedical Health Care Institution'), ('6', 'Intermediate Care'),
    ('7', 'Clinic'), ('8', 'Special Facility')
) AS v(code, description)
WHERE NOT EXISTS (SELECT 1 FROM code_tables ct WHERE ct.code_type = 'ub92_facility_type' AND ct.code = v.code);

-- The budget plans page's dunning message libraries (statement libraries) and collection agencies.
CREATE TABLE IF NOT EXISTS statement_library_mstr (
    statement_lib_id varchar(36)
);
ALTER TABLE agency_mstr ADD COLUMN IF NOT EXISTS delete_ind char(1);

-- The external interface page's exchanges (external_system_pract), with the flags the enterprise's carry.
ALTER TABLE external_system_pract ADD COLUMN IF NOT EXISTS default_content_generator char(1);
ALTER TABLE external_system_pract ADD COLUMN IF NOT EXISTS export_preferred_ind char(1);
ALTER TABLE external_system_pract ADD COLUMN IF NOT EXISTS export_ind char(1);
ALTER TABLE external_system_pract ADD COLUMN IF NOT EXISTS import_ind char(1);

-- The resources page's links (practice_resources, practice '-1' holding the defaults) and their history.
CREATE TABLE IF NOT EXISTS practice_resources (
    practice_id varchar(4),
    module_id int,
    resource_id int,
    url varchar(2000)
);
CREATE TABLE IF NOT EXISTS practice_resources_history (
    uniq_hist_id varchar(36),
    practice_id varchar(4),
    module_id int,
    resource_id int,
    old_url varchar(2000),
    new_url varchar(2000)
);

-- The order management page's performing entities, favorite tests and lab charge work group.
CREATE TABLE IF NOT EXISTS lab_practice_vendors_xref (
    practice_id varchar(4),
    system_id int,
    order_type char(1)
);
CREATE TABLE IF NOT EXISTS lab_favorite_mstr (
    lab_favorite_id varchar(36),
    lab_favorite_name varchar(255),
    external_system_id int,
    order_type char(1)
);
CREATE TABLE IF NOT EXISTS lab_favorite_xref (
    lab_favorite_id varchar(36),
    practice_id varchar(4)
);
ALTER TABLE practice_defaults ADD COLUMN IF NOT EXISTS lab_charge_workgroup_id varchar(36);
CREATE TABLE IF NOT EXISTS lab_reports (
    practice_id varchar(4),
    system_id varchar(36),
    report_name varchar(255),
    printer_id varchar(36)
);
CREATE TABLE IF NOT EXISTS report_printers (
    id varchar(36),
    alias varchar(255)
);
