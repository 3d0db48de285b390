-- Reports: the reason code master in its plainest form, one row a reason code of a reason code library
-- (library_mstr of type 'RC'), 'D' for a line item's reason code and 'T' for a transaction's, with its two subgroups
-- (mstr_lists 'reason_code_subgrouping'). 243's reason codes by line item and by transaction name the reason codes
-- that reason_code_links links to a line item or a transaction by it; 229's reason code tab and 144's search list it.
CREATE TABLE IF NOT EXISTS reason_code_mstr (
    reason_code_id uuid,
    library_id uuid,
    reazon_code varchar(7),
    description varchar(255),
    reason_code_type char(1),
    reason_code_subgrouping1_id uuid,
    reason_code_subgrouping2_id uuid,
    delete_ind char(1) DEFAULT 'N'
);
