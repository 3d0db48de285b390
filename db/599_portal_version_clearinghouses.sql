-- The schema version that this database is (nextmd_db_version, ClientDatabaseConnection.Version): the portal handlers
-- choose their steps by it, and db/598's patient_eligibility holds the columns of RX270V2's newest insert (5.8.0.64).
INSERT INTO nextmd_db_version (version_number)
SELECT '5.8.0.64' WHERE NOT EXISTS (SELECT 1 FROM nextmd_db_version WHERE version_number = '5.8.0.64');

-- The mail-order network's clearing houses that RX270V2's server side posts to (1 for 4010 requests, 2 for 5010):
-- stubs/MailOrderEligibility on this machine, on the port that the README starts it on.
INSERT INTO rxh_clearinghouses (id, name, test_url, prod_url)
SELECT c.id, c.name, 'http://127.0.0.1:8270/eligibility', 'http://127.0.0.1:8270/eligibility'
FROM (VALUES ('1', 'MAIL ORDER 4010'), ('2', 'MAIL ORDER 5010')) AS c(id, name)
WHERE NOT EXISTS (SELECT 1 FROM rxh_clearinghouses r WHERE r.id = c.id);
