-- 235's directory link screens: the account's user principal name, which the link and the bulk map save with the
-- link, and the user's e-mail logon, which the bulk map lists (frmLDAPLink.vb:299, frmLDAPBulkMap.vb:369).
ALTER TABLE user_mstr ADD COLUMN IF NOT EXISTS ldap_upn varchar(255);
ALTER TABLE user_mstr ADD COLUMN IF NOT EXISTS email_login_id varchar(255);
