-- Sign-on, authentication, SAML application access and CCOW (parts 117/105/057, 240, 232, 175).

-- Users, security groups and their links: database login (117 searchUser), Windows-integrated login and the
-- LDAP domain list (117), the CCOW user look-up (175 UserInfo), dashboard assertions (232).
CREATE TABLE IF NOT EXISTS user_mstr (
    user_id          integer       NOT NULL PRIMARY KEY,
    login_id         varchar(30)   NOT NULL,
    password         varchar(128),
    pin_id           varchar(128),
    privacy_level    integer,
    last_logon_date  timestamp,
    delete_ind       char(1)       NOT NULL DEFAULT 'N',
    ldap_domain      varchar(100)  NOT NULL DEFAULT '',
    ldap_username    varchar(100)  NOT NULL DEFAULT ''
);

CREATE TABLE IF NOT EXISTS security_groups (
    group_id       integer     NOT NULL PRIMARY KEY,
    enterprise_id  varchar(5)  NOT NULL,
    practice_id    varchar(4)  NOT NULL,
    group_name     varchar(60)
);

CREATE TABLE IF NOT EXISTS user_group_xref (
    user_id   integer  NOT NULL,
    group_id  integer  NOT NULL,
    PRIMARY KEY (user_id, group_id)
);

-- Two-factor (VIP) service settings and client certificate (240 VIP_Dummy.Load).
CREATE TABLE IF NOT EXISTS epcs_auth_config (
    config_type   varchar(30)    NOT NULL,
    config_id     varchar(60)    NOT NULL,
    config_value  varchar(2000),
    PRIMARY KEY (config_type, config_id)
);

CREATE TABLE IF NOT EXISTS epcs_auth_certificate (
    cert_type    varchar(30)  NOT NULL,
    cert_value   text,
    created_by   integer      NOT NULL,
    modified_by  integer      NOT NULL
);

-- System settings, one row: sign-on and dashboard addresses (232 AccountSettings), CCOW options (175
-- CcowConfiguration).
CREATE TABLE IF NOT EXISTS sys_info (
    sys_info_id  integer  NOT NULL PRIMARY KEY
);
ALTER TABLE sys_info ADD COLUMN IF NOT EXISTS saml_sso_url varchar(255);
ALTER TABLE sys_info ADD COLUMN IF NOT EXISTS dash_url_logi varchar(255);
ALTER TABLE sys_info ADD COLUMN IF NOT EXISTS dash_client_id varchar(60);
ALTER TABLE sys_info ADD COLUMN IF NOT EXISTS ccow_enabled_ind char(1);
ALTER TABLE sys_info ADD COLUMN IF NOT EXISTS ccow_epm_app_name varchar(100);
ALTER TABLE sys_info ADD COLUMN IF NOT EXISTS ccow_emr_app_name varchar(100);
ALTER TABLE sys_info ADD COLUMN IF NOT EXISTS ccow_ics_app_name varchar(100);
ALTER TABLE sys_info ADD COLUMN IF NOT EXISTS ccow_chs_app_name varchar(100);
ALTER TABLE sys_info ADD COLUMN IF NOT EXISTS ccow_nextmd_app_name varchar(100);
ALTER TABLE sys_info ADD COLUMN IF NOT EXISTS ccow_optik_app_name varchar(100);
ALTER TABLE sys_info ADD COLUMN IF NOT EXISTS ccow_person_id_suffix varchar(100);
ALTER TABLE sys_info ADD COLUMN IF NOT EXISTS ccow_user_id_suffix varchar(100);
ALTER TABLE sys_info ADD COLUMN IF NOT EXISTS ccow_person_id_source varchar(60);
ALTER TABLE sys_info ADD COLUMN IF NOT EXISTS ccow_interface_value varchar(10);
ALTER TABLE sys_info ADD COLUMN IF NOT EXISTS ccow_user_id_source varchar(60);

-- Patients as the CCOW patient subject looks them up (175 PersonInfo).
CREATE TABLE IF NOT EXISTS person (
    person_id        varchar(36)  NOT NULL PRIMARY KEY,
    enterprise_id    varchar(5)   NOT NULL,
    practice_id      varchar(4)   NOT NULL,
    person_nbr       char(12)     NOT NULL,
    other_id_number  varchar(30)
);
