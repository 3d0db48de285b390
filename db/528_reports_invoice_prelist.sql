-- Reports (issue 51): the invoice's pre-list indicator and date and its collection agency, which the insurance aging
-- analyses' invoice line items (243 modInsAging, charges c joined to invoices inv, accounts ac, person per) read
-- unqualified, as their encounter line items read them from patient_encounter.
ALTER TABLE invoices ADD COLUMN IF NOT EXISTS pre_list_ind char(1);
ALTER TABLE invoices ADD COLUMN IF NOT EXISTS pre_list_eff_date varchar(8);
ALTER TABLE invoices ADD COLUMN IF NOT EXISTS agency_id uuid;
