-- 146 (holding tank manager): batches of interface queue rows made for an export agent (clinical summaries,
-- quality reports). A batch's rows are the intrf_queue rows carrying its id; its counts are read from them.
CREATE TABLE IF NOT EXISTS intrf_batch (
    uniq_id          uuid PRIMARY KEY,
    batch_name       varchar(100),
    batch_parameters text,
    agent_name       varchar(100),
    batch_type       varchar(100),
    state            varchar(30),
    enterprise_id    varchar(5),
    practice_id      varchar(4),
    created_by       integer,
    create_timestamp timestamp DEFAULT now(),
    modify_timestamp timestamp DEFAULT now()
);
ALTER TABLE intrf_queue ADD COLUMN IF NOT EXISTS batch_id uuid;
-- The patient's primary care provider, for a batch of the patients of chosen providers.
ALTER TABLE patient ADD COLUMN IF NOT EXISTS primarycare_prov_id uuid;
-- The queue screen's list (146 IntrfQueueRepository) also shows these of each row.
ALTER TABLE intrf_queue ADD COLUMN IF NOT EXISTS ssn_id varchar(9);
ALTER TABLE intrf_queue ADD COLUMN IF NOT EXISTS enc_date timestamp;
ALTER TABLE intrf_queue ADD COLUMN IF NOT EXISTS ufo_num varchar(36);
ALTER TABLE intrf_queue ADD COLUMN IF NOT EXISTS filler_order_num varchar(36);
ALTER TABLE intrf_queue ADD COLUMN IF NOT EXISTS modified_internal_msg text;
-- SQL Server compares text without regard to case: the holding tank's queries name the states as its enum spells
-- them (HoldingTank), while its grid reads them as the engine stores them (HOLDINGTANK). The state column compares
-- the same way here.
DO $$
BEGIN
    IF NOT EXISTS (SELECT 1 FROM pg_collation WHERE collname = 'case_insensitive') THEN
        CREATE COLLATION case_insensitive (provider = icu, locale = 'und-u-ks-level2', deterministic = false);
    END IF;
END
$$;
ALTER TABLE intrf_queue ALTER COLUMN state TYPE varchar(30) COLLATE case_insensitive;
