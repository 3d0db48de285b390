-- Sign-on screen, user access token and EPM security (parts 110, 198): the columns and tables the login,
-- the licence check and the permission load read or write.

-- The name the login screen shows for the database it is connected to.
CREATE OR REPLACE FUNCTION db_name() RETURNS text LANGUAGE sql STABLE AS 'SELECT current_database()::text';

-- Enterprises listed on the login screen.
ALTER TABLE enterprise ADD COLUMN IF NOT EXISTS delete_ind char(1) NOT NULL DEFAULT 'N';

-- Logon rules: inactivity and password expiry, invalid-logon lockout, the CCHIT notice, biometrics, voided encounters.
ALTER TABLE sys_info ADD COLUMN IF NOT EXISTS inactive_user_days integer;
ALTER TABLE sys_info ADD COLUMN IF NOT EXISTS inactive_user_days_ind char(1);
ALTER TABLE sys_info ADD COLUMN IF NOT EXISTS password_expiration_days integer;
ALTER TABLE sys_info ADD COLUMN IF NOT EXISTS password_expiration_days_ind char(1);
ALTER TABLE sys_info ADD COLUMN IF NOT EXISTS nbr_invalid_login integer;
ALTER TABLE sys_info ADD COLUMN IF NOT EXISTS deactivate_invalid_login_ind char(1);
ALTER TABLE sys_info ADD COLUMN IF NOT EXISTS cchit_ind char(1);
ALTER TABLE sys_info ADD COLUMN IF NOT EXISTS bio_mode integer;
ALTER TABLE sys_info ADD COLUMN IF NOT EXISTS hide_enc_void_ind char(1);

-- A user's lockout and password expiry.
ALTER TABLE user_mstr ADD COLUMN IF NOT EXISTS deact_invalid_login_user_ind char(1) NOT NULL DEFAULT 'N';
ALTER TABLE user_mstr ADD COLUMN IF NOT EXISTS password_expires_ind char(1) NOT NULL DEFAULT 'N';
ALTER TABLE user_mstr ADD COLUMN IF NOT EXISTS date_pwd_expires varchar(8);

-- The description of a security group (the user's groups on the token).
ALTER TABLE security_groups ADD COLUMN IF NOT EXISTS description varchar(100);

-- Group permission strings: seqno 1-4 the system positions, 5 on the template positions (250 a string).
CREATE TABLE IF NOT EXISTS gperms (
    group_id  integer      NOT NULL,
    seqno     integer      NOT NULL,
    info      varchar(250),
    PRIMARY KEY (group_id, seqno)
);

-- The security items (screens, tabs, operations) by permission position, in their tree (id_1..id_4).
CREATE TABLE IF NOT EXISTS security_items (
    id_1            integer      NOT NULL,
    id_2            integer      NOT NULL,
    id_3            integer      NOT NULL,
    id_4            integer      NOT NULL,
    perm_pos        integer      NOT NULL,
    description     varchar(100),
    delete_ind      char(1)      NOT NULL DEFAULT 'N',
    item_type       char(1)      NOT NULL,
    operation_item  char(1)      NOT NULL DEFAULT 'M',
    PRIMARY KEY (id_1, id_2, id_3, id_4)
);

-- A user's preferred locations in a practice, the limits they put on lists and reports, and the rights a
-- location overrides (the token's location overrides).
CREATE TABLE IF NOT EXISTS user_location_preferences (
    user_id      integer      NOT NULL,
    practice_id  varchar(4)   NOT NULL,
    location_id  varchar(36)  NOT NULL,
    seq_nbr      integer      NOT NULL DEFAULT 0,
    delete_ind   char(1)      NOT NULL DEFAULT 'N',
    PRIMARY KEY (user_id, practice_id, location_id)
);

CREATE TABLE IF NOT EXISTS user_location_settings (
    user_id                  integer     NOT NULL,
    practice_id              varchar(4)  NOT NULL,
    limit_EPM_loc_lists_ind  char(1)     NOT NULL DEFAULT 'N',
    limit_EHR_loc_lists_ind  char(1)     NOT NULL DEFAULT 'N',
    limit_EPM_reports_ind    char(1)     NOT NULL DEFAULT 'N',
    limit_EHR_reports_ind    char(1)     NOT NULL DEFAULT 'N',
    settings_updated_ind     char(1)     NOT NULL DEFAULT 'N',
    PRIMARY KEY (user_id, practice_id)
);

CREATE TABLE IF NOT EXISTS user_location_access (
    user_id               integer      NOT NULL,
    practice_id           varchar(4)   NOT NULL,
    location_id           varchar(36)  NOT NULL,
    perm_pos              integer      NOT NULL,
    item_type             char(1)      NOT NULL,
    def_non_pref_loc_ind  char(1)      NOT NULL DEFAULT 'N',
    operation_item        char(1),
    view_access           char(1),
    add_access            char(1),
    update_access         char(1),
    delete_access         char(1),
    print_access          char(1),
    operation_access      char(1)
);
