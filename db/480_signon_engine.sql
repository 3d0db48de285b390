-- Sign-on (110), zip codes (152) and the EPM's image store (170): what their statements read and write.

-- The login and its look-ups compare the login name and the directory domain and user name without regard to case,
-- as SQL Server does (the login screen lower-cases what is typed).
ALTER TABLE user_mstr ALTER COLUMN login_id TYPE citext;
ALTER TABLE user_mstr ALTER COLUMN ldap_domain TYPE citext;
ALTER TABLE user_mstr ALTER COLUMN ldap_username TYPE citext;

-- A user's password change: the right to change it, the forced change at the next login, and who changed the row
-- when (110 GetUserInfo, frmChangePassword).
ALTER TABLE user_mstr ADD COLUMN IF NOT EXISTS allow_pswd_change_ind char(1) DEFAULT 'N';
ALTER TABLE user_mstr ADD COLUMN IF NOT EXISTS force_new_pwd_ind char(1) DEFAULT 'N';
ALTER TABLE user_mstr ADD COLUMN IF NOT EXISTS modified_by integer;
ALTER TABLE user_mstr ADD COLUMN IF NOT EXISTS modify_timestamp timestamp DEFAULT now();

-- The password and PIN rules the change-password screen shows and checks.
ALTER TABLE sys_info ADD COLUMN IF NOT EXISTS pwd_min_len integer;
ALTER TABLE sys_info ADD COLUMN IF NOT EXISTS pwd_format integer;
ALTER TABLE sys_info ADD COLUMN IF NOT EXISTS password_repetition_ind char(1);
ALTER TABLE sys_info ADD COLUMN IF NOT EXISTS password_repetition_limit integer;
ALTER TABLE sys_info ADD COLUMN IF NOT EXISTS pin_min_len integer;

-- The EPM database layer (170) reads each table's row_timestamp with its rows (152's zip code dialog).
ALTER TABLE zip_mstr ADD COLUMN IF NOT EXISTS row_timestamp timestamp DEFAULT now();

-- An image's row_timestamp is SQL Server's rowversion: eight bytes of one counter of the database, new on every
-- insert and update. 170 names an image's cache file by its id and this value (as hexadecimal digits).
CREATE SEQUENCE IF NOT EXISTS tsql_rowversion;
CREATE OR REPLACE FUNCTION tsql_next_rowversion() RETURNS bytea LANGUAGE sql VOLATILE AS 'SELECT int8send(nextval(''tsql_rowversion''))';
DO $$
BEGIN
    IF (SELECT data_type FROM information_schema.columns
        WHERE table_schema = current_schema() AND table_name = 'images' AND column_name = 'row_timestamp') <> 'bytea' THEN
        ALTER TABLE images ALTER COLUMN row_timestamp DROP DEFAULT;
        ALTER TABLE images ALTER COLUMN row_timestamp TYPE bytea USING tsql_next_rowversion();
    END IF;
END
$$;
CREATE OR REPLACE FUNCTION tsql_set_rowversion() RETURNS trigger LANGUAGE plpgsql AS
'BEGIN NEW.row_timestamp := tsql_next_rowversion(); RETURN NEW; END';
DROP TRIGGER IF EXISTS images_rowversion ON images;
CREATE TRIGGER images_rowversion BEFORE INSERT OR UPDATE ON images FOR EACH ROW EXECUTE FUNCTION tsql_set_rowversion();
