-- Reports, 082's referral and authorization listings: the Payers tab's picked payers reach the report's
-- SQL as upper-case uniqueidentifier text ("AND T.payer_id = 'A111...'"), which SQL Server compares without case.
ALTER TABLE authorizations ALTER COLUMN payer_id TYPE citext;
-- 029's UB payer/location listing, its Payers tab likewise ("AND plp.payer_id = 'A222...'").
ALTER TABLE practice_location_payers ALTER COLUMN payer_id TYPE citext;
