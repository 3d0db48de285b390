-- Reports: the tables that the claim report definitions (029) read, in their plainest form.

-- Claim edit library (029 modClaimEdit): a library's claim edits (claim_edit_mstr) over the edits themselves
-- (claim_edits), the libraries a practice uses (practice_libraries) and who made and changed each library.
CREATE TABLE IF NOT EXISTS claim_edits (
    claim_edit_id integer NOT NULL PRIMARY KEY,
    claim_edit_desc varchar(255),
    severity_code char(1),
    claim_edit_form varchar(30)
);
CREATE TABLE IF NOT EXISTS claim_edit_mstr (
    library_id uuid NOT NULL,
    claim_edit_id integer NOT NULL,
    claim_edit_enabled_ind char(1),
    claim_edit_helptext varchar(255)
);
CREATE TABLE IF NOT EXISTS practice_libraries (
    practice_id varchar(4) NOT NULL,
    library_id uuid NOT NULL
);
ALTER TABLE library_mstr ADD COLUMN IF NOT EXISTS created_by integer;
ALTER TABLE library_mstr ADD COLUMN IF NOT EXISTS create_timestamp timestamp;
