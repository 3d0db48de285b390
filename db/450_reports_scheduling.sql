-- Reports: the tables that the scheduling report definitions (219) read, in their plainest form.

-- Resource listing (219 modResourceList): resources and classifications as db/440 makes them, and:
CREATE TABLE IF NOT EXISTS class_members (
    practice_id varchar(4) NOT NULL,
    resource_id uuid NOT NULL,
    class_id uuid NOT NULL
);
CREATE TABLE IF NOT EXISTS resource_templates (
    practice_id varchar(4) NOT NULL,
    resource_id uuid NOT NULL,
    seq_nbr integer,
    week_end_date varchar(8)
);
ALTER TABLE provider_mstr ADD COLUMN IF NOT EXISTS provider_subgrouping1_id uuid;
ALTER TABLE provider_mstr ADD COLUMN IF NOT EXISTS provider_subgrouping2_id uuid;
