-- Reports, 082's eligibility/referral listing: its work table's insert reads the inquiries' modify time.
ALTER TABLE elig_ref_transactions ADD COLUMN IF NOT EXISTS modify_timestamp timestamp;
-- It copies the number of visits into its work table's int column, as the insert (033) writes a number there.
ALTER TABLE elig_ref_transactions ALTER COLUMN number_of_enc TYPE integer USING number_of_enc::integer;
-- Its Payers tab's picked payers reach its SQL as upper-case uniqueidentifier text ("AND m.payer_id = #TTPY...payer_id"),
-- which SQL Server compares without case (as db/515 for the authorizations).
ALTER TABLE elig_ref_transactions ALTER COLUMN payer_id TYPE citext;
