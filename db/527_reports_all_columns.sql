-- Reports: columns that the given SQL of 243's financial reports reads once every column is ticked and
-- that these tables lacked: the referring provider's county and country (the activity detail's referring provider
-- step, provider_mstr pm), the invoice's final and last bill dates (the insurance aging's invoice line items,
-- invoices inv) and the insured person of a patient's own policy number (the contractual analyses' and the
-- activity detail's policy number steps, person_payers_pat_pol_nbrs npp).
ALTER TABLE provider_mstr ADD COLUMN IF NOT EXISTS county_id uuid;
ALTER TABLE provider_mstr ADD COLUMN IF NOT EXISTS country_id uuid;
ALTER TABLE invoices ADD COLUMN IF NOT EXISTS final_bill_date varchar(8);
ALTER TABLE invoices ADD COLUMN IF NOT EXISTS last_bill_date varchar(8);
ALTER TABLE person_payers_pat_pol_nbrs ADD COLUMN IF NOT EXISTS insured_person_id varchar(36);
-- The rendering provider's specialty and tax id at the practice (the anesthesia contractual analysis' specialty
-- step and the activity detail's rendering tax id step, provider_practice_mstr ppm / p).
ALTER TABLE provider_practice_mstr ADD COLUMN IF NOT EXISTS specialty_code varchar(10);
ALTER TABLE provider_practice_mstr ADD COLUMN IF NOT EXISTS tax_id_nbr varchar(20);
