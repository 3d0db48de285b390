-- Reports (issue 51): what the payments, refunds and adjustments setups of 243 read besides the financial tables,
-- in their plainest form.

-- The practice's service item library labels its eight RVU columns (MITAREXFinancialRpts.GetSIMPracticeRVULabels);
-- a service item holds its RVU values, its department, component and modality and its aftercare days.
ALTER TABLE library_mstr ADD COLUMN IF NOT EXISTS rvu1 varchar(40);
ALTER TABLE library_mstr ADD COLUMN IF NOT EXISTS rvu2 varchar(40);
ALTER TABLE library_mstr ADD COLUMN IF NOT EXISTS rvu3 varchar(40);
ALTER TABLE library_mstr ADD COLUMN IF NOT EXISTS rvu4 varchar(40);
ALTER TABLE library_mstr ADD COLUMN IF NOT EXISTS rvu5 varchar(40);
ALTER TABLE library_mstr ADD COLUMN IF NOT EXISTS rvu6 varchar(40);
ALTER TABLE library_mstr ADD COLUMN IF NOT EXISTS rvu7 varchar(40);
ALTER TABLE library_mstr ADD COLUMN IF NOT EXISTS rvu8 varchar(40);
ALTER TABLE service_item_mstr ADD COLUMN IF NOT EXISTS rvu1 numeric(19,4);
ALTER TABLE service_item_mstr ADD COLUMN IF NOT EXISTS rvu2 numeric(19,4);
ALTER TABLE service_item_mstr ADD COLUMN IF NOT EXISTS rvu3 numeric(19,4);
ALTER TABLE service_item_mstr ADD COLUMN IF NOT EXISTS rvu4 numeric(19,4);
ALTER TABLE service_item_mstr ADD COLUMN IF NOT EXISTS rvu5 numeric(19,4);
ALTER TABLE service_item_mstr ADD COLUMN IF NOT EXISTS rvu6 numeric(19,4);
ALTER TABLE service_item_mstr ADD COLUMN IF NOT EXISTS rvu7 numeric(19,4);
ALTER TABLE service_item_mstr ADD COLUMN IF NOT EXISTS rvu8 numeric(19,4);
ALTER TABLE service_item_mstr ADD COLUMN IF NOT EXISTS department uuid;
ALTER TABLE service_item_mstr ADD COLUMN IF NOT EXISTS modality uuid;
ALTER TABLE service_item_mstr ADD COLUMN IF NOT EXISTS aftercare_days integer;

-- A batch's category (mstr_lists 'trans_batch_category').
ALTER TABLE batches ADD COLUMN IF NOT EXISTS trans_batch_category_id uuid;

-- A diagnosis code's type and risk adjustment flag.
ALTER TABLE icd9cm_code_mstr ADD COLUMN IF NOT EXISTS icd_type varchar(2);
ALTER TABLE icd9cm_code_mstr ADD COLUMN IF NOT EXISTS risk_adjust_code_ind char(1);

-- The diagnosis library's codes with their subgroups and category (the practice's diagnosis_code_lib_id).
CREATE TABLE IF NOT EXISTS diagnosis_code_mstr (
    diagnosis_code_lib_id  uuid,
    diagnosis_code_id      varchar(30),
    description            varchar(255),
    diagnosis_subgroup1_id uuid,
    diagnosis_subgroup2_id uuid,
    diagnosis_category_id  uuid
);

-- Collection and outsource agencies; the practice's marketing plans.
CREATE TABLE IF NOT EXISTS agency_mstr (
    agency_id   uuid PRIMARY KEY,
    description varchar(40)
);
CREATE TABLE IF NOT EXISTS marketing_mstr (
    practice_id varchar(4),
    plan_id     uuid,
    description varchar(40),
    mrkt_plan   uuid
);

-- The adjustments report: a line item's sliding fee adjustment (its schedule's detail and the family's size and
-- income it was made for).
ALTER TABLE sliding_fee_adjustment_log ADD COLUMN IF NOT EXISTS charge_id uuid;
ALTER TABLE sliding_fee_adjustment_log ADD COLUMN IF NOT EXISTS sliding_fee_id uuid;
ALTER TABLE sliding_fee_adjustment_log ADD COLUMN IF NOT EXISTS sliding_fee_detail_id uuid;
ALTER TABLE sliding_fee_adjustment_log ADD COLUMN IF NOT EXISTS family_size_nbr integer;
ALTER TABLE sliding_fee_adjustment_log ADD COLUMN IF NOT EXISTS family_income numeric(19,2);
ALTER TABLE sliding_fee_adjustment_log ADD COLUMN IF NOT EXISTS percentage_discount numeric(19,2);
ALTER TABLE sliding_fee_sch_dtl_descs ADD COLUMN IF NOT EXISTS sliding_fee_detail_id uuid;
ALTER TABLE sliding_fee_sch_dtl_descs ADD COLUMN IF NOT EXISTS description varchar(100);

-- The refunds report: a refund's vendor (transactions.external_id1 and external_id2) and its user-defined fields.
CREATE TABLE IF NOT EXISTS vendor_ext (
    vendor_ext_id varchar(36),
    pay_to_code   varchar(20),
    ud_field1     varchar(50),
    ud_field2     varchar(50),
    ud_field3     varchar(50),
    ud_field4     varchar(50),
    ud_field5     varchar(50),
    ud_field6     varchar(50),
    ud_field7     varchar(50),
    ud_field8     varchar(50),
    ud_field9     varchar(50),
    ud_field10    varchar(50)
);
