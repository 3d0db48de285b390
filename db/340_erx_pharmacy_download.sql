-- 078's pharmacy download (5.8 way): the network's directory merged into erx_pharmacy_mstr, keyed by the
-- NCPDP id (the merge and update find rows by the table's key; a downloaded pharmacy has no local
-- pharmacy_id), with the columns the processor's statements name; row_timestamp is the row-version column
-- the merge drops before writing. erx_pharm_zip_pairs: the zip/radius pairs sent with the download;
-- erx_pharmacy_xref: the links from the network's pharmacies to the practice's (pharmacy_mstr).
ALTER TABLE erx_pharmacy_mstr ALTER COLUMN pharmacy_id DROP NOT NULL;
ALTER TABLE erx_pharmacy_mstr ADD COLUMN IF NOT EXISTS npi                         varchar(10);
ALTER TABLE erx_pharmacy_mstr ADD COLUMN IF NOT EXISTS address_line_1              varchar(55);
ALTER TABLE erx_pharmacy_mstr ADD COLUMN IF NOT EXISTS address_line_2              varchar(55);
ALTER TABLE erx_pharmacy_mstr ADD COLUMN IF NOT EXISTS city                        varchar(35);
ALTER TABLE erx_pharmacy_mstr ADD COLUMN IF NOT EXISTS state                       varchar(3);
ALTER TABLE erx_pharmacy_mstr ADD COLUMN IF NOT EXISTS zip                         varchar(9);
ALTER TABLE erx_pharmacy_mstr ADD COLUMN IF NOT EXISTS phone                       varchar(40);
ALTER TABLE erx_pharmacy_mstr ADD COLUMN IF NOT EXISTS network                     varchar(40);
ALTER TABLE erx_pharmacy_mstr ADD COLUMN IF NOT EXISTS surescripts_enroll_date     timestamp;
ALTER TABLE erx_pharmacy_mstr ADD COLUMN IF NOT EXISTS surescripts_unenroll_date   timestamp;
ALTER TABLE erx_pharmacy_mstr ADD COLUMN IF NOT EXISTS created_by                  integer;
ALTER TABLE erx_pharmacy_mstr ADD COLUMN IF NOT EXISTS modified_by                 integer;
ALTER TABLE erx_pharmacy_mstr ADD COLUMN IF NOT EXISTS create_timestamp            timestamp;
ALTER TABLE erx_pharmacy_mstr ADD COLUMN IF NOT EXISTS modify_timestamp            timestamp;
ALTER TABLE erx_pharmacy_mstr ADD COLUMN IF NOT EXISTS row_timestamp               timestamp DEFAULT localtimestamp;
DO 'BEGIN
    IF NOT EXISTS (SELECT 1 FROM pg_constraint WHERE conrelid = ''erx_pharmacy_mstr''::regclass AND contype = ''p'') THEN
        ALTER TABLE erx_pharmacy_mstr ADD PRIMARY KEY (ncpdp_id);
    END IF;
END';

CREATE TABLE IF NOT EXISTS erx_pharm_zip_pairs (
    zip    varchar(9),
    radius integer
);

CREATE TABLE IF NOT EXISTS erx_pharmacy_xref (
    ncpdp_id    varchar(20) NOT NULL,
    pharmacy_id varchar(36) NOT NULL,
    created_by  integer,
    modified_by integer
);
