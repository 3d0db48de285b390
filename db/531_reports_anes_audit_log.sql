-- Reports: the anesthesia concurrency audit's log, in its plainest form: one row a charge the audit
-- graded, with its result and the amounts it gave the charge. 243's anesthesia concurrency audit log lists it, and
-- its anesthesia contractual analysis takes a logged charge's unit price and contract allowed amount from it.
CREATE TABLE IF NOT EXISTS ac_audit_log (
    practice_id varchar(4),
    charge_id uuid,
    audit_pass_ind char(1),
    audit_hold_ind char(1),
    audit_status varchar(1000),
    old_amt numeric(19,2),
    unit_price numeric(19,2),
    contract_allwd_amt numeric(19,2),
    create_timestamp timestamp,
    created_by integer
);
