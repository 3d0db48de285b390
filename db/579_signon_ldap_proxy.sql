-- The directory's proxy account of a domain (110 GetProxyAccount, read by the login screen's directory sign-on and
-- its workstation group check; saved by 235's LDAP setup): a user_mstr row of the domain whose distinguished name
-- column holds the account's encrypted password. The setup writes the account's GUID and, as the EPM writes a new
-- row, who created it when.
ALTER TABLE user_mstr ADD COLUMN IF NOT EXISTS ldap_distinguished_name varchar(255);
ALTER TABLE user_mstr ADD COLUMN IF NOT EXISTS ldap_guid varchar(50);
ALTER TABLE user_mstr ADD COLUMN IF NOT EXISTS created_by integer;
ALTER TABLE user_mstr ADD COLUMN IF NOT EXISTS create_timestamp timestamp DEFAULT now();
