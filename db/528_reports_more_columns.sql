-- Reports: tables, columns and a function that the given SQL of 243's insurance aging analyses, activity
-- detail and anesthesia contractual analysis reads with every column ticked and that db/ lacked.
-- The invoice's pre-list indicator and date and its collection agency, which the insurance aging analyses' invoice
-- line items (243 modInsAging, charges c joined to invoices inv, accounts ac, person per) read
-- unqualified, as their encounter line items read them from patient_encounter.
ALTER TABLE invoices ADD COLUMN IF NOT EXISTS pre_list_ind char(1);
ALTER TABLE invoices ADD COLUMN IF NOT EXISTS pre_list_eff_date varchar(8);
ALTER TABLE invoices ADD COLUMN IF NOT EXISTS agency_id uuid;
-- The sliding fee adjustment's amount on a line item (the insurance aging analyses' sliding fee adjustment step,
-- sliding_fee_adjustment_log sfa).
ALTER TABLE sliding_fee_adjustment_log ADD COLUMN IF NOT EXISTS sliding_fee_adj_amt numeric(19,2);
-- The diagnosis categories of a library's diagnosis codes (the insurance aging analyses' and the anesthesia
-- contractual analysis' diagnosis category steps: diagnosis_code_mstr d, icd_xref_mstr x, icd_category_mstr icd,
-- icd9cm_code_mstr i), and the ICD code of a diagnosis code.
CREATE TABLE IF NOT EXISTS icd_xref_mstr (
    diagnosis_code_id  varchar(30),
    icd_category_id    varchar(36)
);
ALTER TABLE diagnosis_code_mstr ADD COLUMN IF NOT EXISTS icd9cm_code_id varchar(30);
-- dbo.fn_get_diag_cat_list(icd9cm_code_id): the diagnosis categories of an ICD code as one text, the descriptions of
-- the categories that its diagnosis codes are cross-referenced to (the line item reports' diagnosis category text).
CREATE OR REPLACE FUNCTION fn_get_diag_cat_list(p_icd9cm_code_id text) RETURNS text AS $$
    SELECT string_agg(DISTINCT icd.description, ', ')
      FROM diagnosis_code_mstr d
      JOIN icd_xref_mstr x ON d.diagnosis_code_id = x.diagnosis_code_id
      JOIN icd_category_mstr icd ON x.icd_category_id = icd.icd_category_id
     WHERE d.icd9cm_code_id = p_icd9cm_code_id
$$ LANGUAGE sql STABLE;
-- The location's CLIA number (the activity detail's rendering CLIA step, location_mstr l).
ALTER TABLE location_mstr ADD COLUMN IF NOT EXISTS clia_id varchar(15);
-- A provider's number at a payer, and the one of its default payer (the activity detail's referring UPIN steps and
-- 043's provider UPIN list, provider_payers pp).
CREATE TABLE IF NOT EXISTS provider_payers (
    provider_id         uuid,
    payer_id            uuid,
    provider_payer_nbr  varchar(20),
    default_payer_ind   char(1)
);
