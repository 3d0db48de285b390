-- Reports (issue 46), 082's referral and authorization listings: the Payers tab's picked payers reach the report's
-- SQL as upper-case uniqueidentifier text ("AND T.payer_id = 'A111...'"), which SQL Server compares without case.
ALTER TABLE authorizations ALTER COLUMN payer_id TYPE citext;
