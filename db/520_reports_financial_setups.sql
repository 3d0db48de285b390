-- Reports: what the payments, refunds and adjustments setups of 243 read besides the financial tables,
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

-- The encounters listing (243 modEncounter): an encounter's UB-92 specific fields.
CREATE TABLE IF NOT EXISTS encounters_ud_specific (
    practice_id varchar(4),
    enc_id      uuid,
    person_id   uuid,
    ub92_bill_class varchar(10),
    ub92_cond_code_24 varchar(10),
    ub92_cond_code_25 varchar(10),
    ub92_cond_code_26 varchar(10),
    ub92_cond_code_27 varchar(10),
    ub92_cond_code_28 varchar(10),
    ub92_cond_code_29 varchar(10),
    ub92_cond_code_30 varchar(10),
    ub92_frequency varchar(10),
    ub92_hold_date varchar(8),
    ub92_occur_code_32a varchar(10),
    ub92_occur_code_32b varchar(10),
    ub92_occur_code_33a varchar(10),
    ub92_occur_code_33b varchar(10),
    ub92_occur_code_34a varchar(10),
    ub92_occur_code_34b varchar(10),
    ub92_occur_code_35a varchar(10),
    ub92_occur_code_35b varchar(10),
    ub92_occur_date_32a varchar(8),
    ub92_occur_date_32b varchar(8),
    ub92_occur_date_33a varchar(8),
    ub92_occur_date_33b varchar(8),
    ub92_occur_date_34a varchar(8),
    ub92_occur_date_34b varchar(8),
    ub92_occur_date_35a varchar(8),
    ub92_occur_date_35b varchar(8),
    ub92_source_of_admission varchar(10),
    ub92_type_of_facility varchar(10),
    ub92_value_amt_39a numeric(19,2),
    ub92_value_amt_39b numeric(19,2),
    ub92_value_amt_39c numeric(19,2),
    ub92_value_amt_39d numeric(19,2),
    ub92_value_amt_40a numeric(19,2),
    ub92_value_amt_40b numeric(19,2),
    ub92_value_amt_40c numeric(19,2),
    ub92_value_amt_40d numeric(19,2),
    ub92_value_amt_41a numeric(19,2),
    ub92_value_amt_41b numeric(19,2),
    ub92_value_amt_41c numeric(19,2),
    ub92_value_amt_41d numeric(19,2),
    ub92_value_code_39a varchar(10),
    ub92_value_code_39b varchar(10),
    ub92_value_code_39c varchar(10),
    ub92_value_code_39d varchar(10),
    ub92_value_code_40a varchar(10),
    ub92_value_code_40b varchar(10),
    ub92_value_code_40c varchar(10),
    ub92_value_code_40d varchar(10),
    ub92_value_code_41a varchar(10),
    ub92_value_code_41b varchar(10),
    ub92_value_code_41c varchar(10),
    ub92_value_code_41d varchar(10)
);
-- Its fifty user-defined specific fields.
ALTER TABLE encounters_ud_specific ADD COLUMN IF NOT EXISTS ud_specific1 varchar(40);
ALTER TABLE encounters_ud_specific ADD COLUMN IF NOT EXISTS ud_specific2 varchar(40);
ALTER TABLE encounters_ud_specific ADD COLUMN IF NOT EXISTS ud_specific3 varchar(40);
ALTER TABLE encounters_ud_specific ADD COLUMN IF NOT EXISTS ud_specific4 varchar(40);
ALTER TABLE encounters_ud_specific ADD COLUMN IF NOT EXISTS ud_specific5 varchar(40);
ALTER TABLE encounters_ud_specific ADD COLUMN IF NOT EXISTS ud_specific6 varchar(40);
ALTER TABLE encounters_ud_specific ADD COLUMN IF NOT EXISTS ud_specific7 varchar(40);
ALTER TABLE encounters_ud_specific ADD COLUMN IF NOT EXISTS ud_specific8 varchar(40);
ALTER TABLE encounters_ud_specific ADD COLUMN IF NOT EXISTS ud_specific9 varchar(40);
ALTER TABLE encounters_ud_specific ADD COLUMN IF NOT EXISTS ud_specific10 varchar(40);
ALTER TABLE encounters_ud_specific ADD COLUMN IF NOT EXISTS ud_specific11 varchar(40);
ALTER TABLE encounters_ud_specific ADD COLUMN IF NOT EXISTS ud_specific12 varchar(40);
ALTER TABLE encounters_ud_specific ADD COLUMN IF NOT EXISTS ud_specific13 varchar(40);
ALTER TABLE encounters_ud_specific ADD COLUMN IF NOT EXISTS ud_specific14 varchar(40);
ALTER TABLE encounters_ud_specific ADD COLUMN IF NOT EXISTS ud_specific15 varchar(40);
ALTER TABLE encounters_ud_specific ADD COLUMN IF NOT EXISTS ud_specific16 varchar(40);
ALTER TABLE encounters_ud_specific ADD COLUMN IF NOT EXISTS ud_specific17 varchar(40);
ALTER TABLE encounters_ud_specific ADD COLUMN IF NOT EXISTS ud_specific18 varchar(40);
ALTER TABLE encounters_ud_specific ADD COLUMN IF NOT EXISTS ud_specific19 varchar(40);
ALTER TABLE encounters_ud_specific ADD COLUMN IF NOT EXISTS ud_specific20 varchar(40);
ALTER TABLE encounters_ud_specific ADD COLUMN IF NOT EXISTS ud_specific21 varchar(40);
ALTER TABLE encounters_ud_specific ADD COLUMN IF NOT EXISTS ud_specific22 varchar(40);
ALTER TABLE encounters_ud_specific ADD COLUMN IF NOT EXISTS ud_specific23 varchar(40);
ALTER TABLE encounters_ud_specific ADD COLUMN IF NOT EXISTS ud_specific24 varchar(40);
ALTER TABLE encounters_ud_specific ADD COLUMN IF NOT EXISTS ud_specific25 varchar(40);
ALTER TABLE encounters_ud_specific ADD COLUMN IF NOT EXISTS ud_specific26 varchar(40);
ALTER TABLE encounters_ud_specific ADD COLUMN IF NOT EXISTS ud_specific27 varchar(40);
ALTER TABLE encounters_ud_specific ADD COLUMN IF NOT EXISTS ud_specific28 varchar(40);
ALTER TABLE encounters_ud_specific ADD COLUMN IF NOT EXISTS ud_specific29 varchar(40);
ALTER TABLE encounters_ud_specific ADD COLUMN IF NOT EXISTS ud_specific30 varchar(40);
ALTER TABLE encounters_ud_specific ADD COLUMN IF NOT EXISTS ud_specific31 varchar(40);
ALTER TABLE encounters_ud_specific ADD COLUMN IF NOT EXISTS ud_specific32 varchar(40);
ALTER TABLE encounters_ud_specific ADD COLUMN IF NOT EXISTS ud_specific33 varchar(40);
ALTER TABLE encounters_ud_specific ADD COLUMN IF NOT EXISTS ud_specific34 varchar(40);
ALTER TABLE encounters_ud_specific ADD COLUMN IF NOT EXISTS ud_specific35 varchar(40);
ALTER TABLE encounters_ud_specific ADD COLUMN IF NOT EXISTS ud_specific36 varchar(40);
ALTER TABLE encounters_ud_specific ADD COLUMN IF NOT EXISTS ud_specific37 varchar(40);
ALTER TABLE encounters_ud_specific ADD COLUMN IF NOT EXISTS ud_specific38 varchar(40);
ALTER TABLE encounters_ud_specific ADD COLUMN IF NOT EXISTS ud_specific39 varchar(40);
ALTER TABLE encounters_ud_specific ADD COLUMN IF NOT EXISTS ud_specific40 varchar(40);
ALTER TABLE encounters_ud_specific ADD COLUMN IF NOT EXISTS ud_specific41 varchar(40);
ALTER TABLE encounters_ud_specific ADD COLUMN IF NOT EXISTS ud_specific42 varchar(40);
ALTER TABLE encounters_ud_specific ADD COLUMN IF NOT EXISTS ud_specific43 varchar(40);
ALTER TABLE encounters_ud_specific ADD COLUMN IF NOT EXISTS ud_specific44 varchar(40);
ALTER TABLE encounters_ud_specific ADD COLUMN IF NOT EXISTS ud_specific45 varchar(40);
ALTER TABLE encounters_ud_specific ADD COLUMN IF NOT EXISTS ud_specific46 varchar(40);
ALTER TABLE encounters_ud_specific ADD COLUMN IF NOT EXISTS ud_specific47 varchar(40);
ALTER TABLE encounters_ud_specific ADD COLUMN IF NOT EXISTS ud_specific48 varchar(40);
ALTER TABLE encounters_ud_specific ADD COLUMN IF NOT EXISTS ud_specific49 varchar(40);
ALTER TABLE encounters_ud_specific ADD COLUMN IF NOT EXISTS ud_specific50 varchar(40);
