-- CCOW options (175 CcowConfiguration) as a new installation starts with them: the defaults of CcowConfiguration's
-- fields (CCOW on, interface 1, the GALRANO item suffixes and product labels, the patient by person number), and
-- for the user the logon name, which the configuration form names the user item by ("User.Id.Logon"). Column
-- defaults for a sys_info row made later, and the values filled in where the existing row has none.
ALTER TABLE sys_info ALTER COLUMN ccow_enabled_ind SET DEFAULT 'Y';
ALTER TABLE sys_info ALTER COLUMN ccow_epm_app_name SET DEFAULT 'GALRANO EPM';
ALTER TABLE sys_info ALTER COLUMN ccow_emr_app_name SET DEFAULT 'GALRANO EMR';
ALTER TABLE sys_info ALTER COLUMN ccow_ics_app_name SET DEFAULT 'GALRANO ICS';
ALTER TABLE sys_info ALTER COLUMN ccow_chs_app_name SET DEFAULT 'GALRANO CHS';
ALTER TABLE sys_info ALTER COLUMN ccow_nextmd_app_name SET DEFAULT 'GALRANO NEXTMD';
ALTER TABLE sys_info ALTER COLUMN ccow_optik_app_name SET DEFAULT 'GALRANO OPTIK';
ALTER TABLE sys_info ALTER COLUMN ccow_person_id_suffix SET DEFAULT 'GALRANO';
ALTER TABLE sys_info ALTER COLUMN ccow_user_id_suffix SET DEFAULT 'GALRANO';
ALTER TABLE sys_info ALTER COLUMN ccow_person_id_source SET DEFAULT 'person.person_nbr';
ALTER TABLE sys_info ALTER COLUMN ccow_interface_value SET DEFAULT '1';
ALTER TABLE sys_info ALTER COLUMN ccow_user_id_source SET DEFAULT 'user.user_name';

INSERT INTO sys_info (sys_info_id) SELECT 1 WHERE NOT EXISTS (SELECT 1 FROM sys_info);

UPDATE sys_info SET
    ccow_enabled_ind = coalesce(ccow_enabled_ind, 'Y'),
    ccow_epm_app_name = coalesce(ccow_epm_app_name, 'GALRANO EPM'),
    ccow_emr_app_name = coalesce(ccow_emr_app_name, 'GALRANO EMR'),
    ccow_ics_app_name = coalesce(ccow_ics_app_name, 'GALRANO ICS'),
    ccow_chs_app_name = coalesce(ccow_chs_app_name, 'GALRANO CHS'),
    ccow_nextmd_app_name = coalesce(ccow_nextmd_app_name, 'GALRANO NEXTMD'),
    ccow_optik_app_name = coalesce(ccow_optik_app_name, 'GALRANO OPTIK'),
    ccow_person_id_suffix = coalesce(ccow_person_id_suffix, 'GALRANO'),
    ccow_user_id_suffix = coalesce(ccow_user_id_suffix, 'GALRANO'),
    ccow_person_id_source = coalesce(ccow_person_id_source, 'person.person_nbr'),
    ccow_interface_value = coalesce(ccow_interface_value, '1'),
    ccow_user_id_source = coalesce(ccow_user_id_source, 'user.user_name');
