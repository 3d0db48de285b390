-- Reports: what 243's provider productivity by RVU reads besides the financial tables, in its plainest form.

-- A service item holds its eight RVU values; the practice's service item library labels them
-- (MITAREXFinancialRpts.GetSIMPracticeRVULabels).
ALTER TABLE service_item_mstr ADD COLUMN IF NOT EXISTS rvu1 numeric(19,4);
ALTER TABLE service_item_mstr ADD COLUMN IF NOT EXISTS rvu2 numeric(19,4);
ALTER TABLE service_item_mstr ADD COLUMN IF NOT EXISTS rvu3 numeric(19,4);
ALTER TABLE service_item_mstr ADD COLUMN IF NOT EXISTS rvu4 numeric(19,4);
ALTER TABLE service_item_mstr ADD COLUMN IF NOT EXISTS rvu5 numeric(19,4);
ALTER TABLE service_item_mstr ADD COLUMN IF NOT EXISTS rvu6 numeric(19,4);
ALTER TABLE service_item_mstr ADD COLUMN IF NOT EXISTS rvu7 numeric(19,4);
ALTER TABLE service_item_mstr ADD COLUMN IF NOT EXISTS rvu8 numeric(19,4);
ALTER TABLE library_mstr ADD COLUMN IF NOT EXISTS rvu1 varchar(40);
ALTER TABLE library_mstr ADD COLUMN IF NOT EXISTS rvu2 varchar(40);
ALTER TABLE library_mstr ADD COLUMN IF NOT EXISTS rvu3 varchar(40);
ALTER TABLE library_mstr ADD COLUMN IF NOT EXISTS rvu4 varchar(40);
ALTER TABLE library_mstr ADD COLUMN IF NOT EXISTS rvu5 varchar(40);
ALTER TABLE library_mstr ADD COLUMN IF NOT EXISTS rvu6 varchar(40);
ALTER TABLE library_mstr ADD COLUMN IF NOT EXISTS rvu7 varchar(40);
ALTER TABLE library_mstr ADD COLUMN IF NOT EXISTS rvu8 varchar(40);
