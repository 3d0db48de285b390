-- 113 business model, an account payment (001's CreateAccountPayment): the charges of an account that the
-- payment is spread over, in their plainest form.

-- This database's site (local_site_info, one row in an installation, as sys_info is): with it the database layer reads
-- the installation's settings of sys_info, among them the number of charges above which payment entry hands an
-- account's charges out one by one (none set: 1000); without it no account is below that number.
INSERT INTO local_site_info (site_id) SELECT '000' WHERE NOT EXISTS (SELECT 1 FROM local_site_info);

-- An account and its guarantor are uniqueidentifiers on SQL Server, which compare without regard to case: the payment
-- names its account in lower case (a Guid's text), the account's rows hold it as written.
ALTER TABLE accounts ALTER COLUMN acct_id TYPE citext;
ALTER TABLE accounts ALTER COLUMN guar_id TYPE citext;

-- A transaction code's sign is a number, 1 or -1 (113 takes it as a Short and multiplies the amount by it; 043's
-- listing copies it into a smallint).
ALTER TABLE tran_code_mstr ALTER COLUMN sign_type TYPE smallint USING nullif(trim(sign_type::text), '')::smallint;

-- An invoice belongs to a practice's account and has a status, as 113's account load and single-charge load read it.
ALTER TABLE invoices ADD COLUMN IF NOT EXISTS practice_id varchar(4);
ALTER TABLE invoices ADD COLUMN IF NOT EXISTS acct_id citext;
ALTER TABLE invoices ADD COLUMN IF NOT EXISTS status varchar(1);

-- The charges of an account (113 MITAREXAccount.ExpressLoadCharges): those of the encounters whose guarantor is the
-- account's and those of its invoices, a source's rows together, one row a charge with the columns the caller reads by
-- position (as its single-charge load selects them): 22 and 23 the encounter's or invoice's number and status, 24 what
-- the charge's details have paid and adjusted (details of unposted payments too when pi_include_unposted_trans is
-- set), 26 the encounter's patient responsibility date, 27 the charge's person, 28 and 29 its invoice descriptions,
-- 30 and 31 its location, 32 its optical order; column 25 is not read. The caller's only use passes no budget,
-- charge filter, excluded transactions or work-in-progress limit; the rules of those parameters are in no file, and
-- they narrow nothing here.
CREATE OR REPLACE FUNCTION ng_express_load_charges(pi_exclude_trans_filter varchar DEFAULT NULL,
    pi_acct_src_bad_debt varchar DEFAULT NULL, pi_load_budget varchar DEFAULT NULL, pi_budget_type varchar DEFAULT NULL,
    pi_charge_filter varchar DEFAULT NULL, pi_include_unposted_trans varchar DEFAULT NULL,
    pi_practice_id varchar DEFAULT NULL, pi_acct_id varchar DEFAULT NULL, pi_wip_enc_only varchar DEFAULT NULL)
    RETURNS TABLE (charge_id uuid, service_item_id varchar, description varchar, cpt4_code_id varchar, amt numeric,
        source_id uuid, begin_date_of_service varchar, seq_nbr smallint, source_type varchar, link_id uuid,
        created_by_name varchar, create_timestamp timestamp, modified_by_name varchar, modify_timestamp timestamp,
        row_timestamp timestamp, cob1_amt numeric, cob2_amt numeric, cob3_amt numeric, pat_amt numeric,
        rendering_id uuid, rendering_name varchar, source_nbr integer, source_status varchar,
        total_trans_detail numeric, unused varchar, pat_resp_date varchar, person_id uuid, invoice_desc_1 varchar,
        invoice_desc_2 varchar, location_id uuid, location_name varchar, optik_order_id uuid) AS $$
    SELECT vc.charge_id, vc.service_item_id,
        (SELECT sim.description FROM service_item_mstr sim
          WHERE sim.service_item_lib_id = vc.service_item_lib_id AND sim.service_item_id = vc.service_item_id LIMIT 1),
        vc.cpt4_code_id, coalesce(vc.amt, 0), vc.source_id, vc.begin_date_of_service, vc.seq_nbr, vc.source_type,
        vc.link_id, um.last_name, vc.create_timestamp, um2.last_name, vc.modify_timestamp, vc.row_timestamp,
        coalesce(vc.cob1_amt, 0), coalesce(vc.cob2_amt, 0), coalesce(vc.cob3_amt, 0), coalesce(vc.pat_amt, 0),
        vc.rendering_id, pm.description, src.nbr, src.status,
        coalesce((SELECT sum(coalesce(td.paid_amt, 0)) + sum(coalesce(td.adj_amt, 0)) FROM trans_detail td
          WHERE td.practice_id = vc.practice_id AND td.charge_id = vc.charge_id AND td.source_id = vc.source_id
            AND (upper(coalesce(pi_include_unposted_trans, '')) IN ('1', '-1', 'TRUE', 'Y') OR td.post_ind = 'Y')), 0),
        NULL::varchar, src.pat_resp_date, vc.person_id, vc.invoice_desc_1, vc.invoice_desc_2, vc.location_id,
        lm.location_name, vc.optik_order_id
    FROM charges vc
    JOIN (SELECT pe.enc_id AS id, 'V'::varchar AS kind, pe.enc_nbr AS nbr, pe.enc_status::varchar AS status,
                 pe.pat_resp_date::varchar AS pat_resp_date
            FROM patient_encounter pe JOIN accounts ac ON ac.practice_id = pe.practice_id
             AND ac.guar_id = pe.guar_id::text::citext AND ac.guar_type = pe.guar_type
           WHERE pe.practice_id = pi_practice_id AND ac.acct_id = pi_acct_id::citext
          UNION ALL
          SELECT iv.invoice_id, 'I', iv.invoice_nbr, iv.status::varchar, NULL::varchar
            FROM invoices iv
           WHERE iv.practice_id = pi_practice_id AND iv.acct_id = pi_acct_id::citext) src
      ON src.id = vc.source_id AND src.kind = vc.source_type
    LEFT JOIN user_mstr um ON um.user_id = vc.created_by
    LEFT JOIN user_mstr um2 ON um2.user_id = vc.modified_by
    LEFT JOIN provider_mstr pm ON pm.provider_id = vc.rendering_id
    LEFT JOIN location_mstr lm ON lm.location_id = vc.location_id
    WHERE vc.practice_id = pi_practice_id
    ORDER BY vc.source_type DESC, src.nbr, vc.seq_nbr, vc.begin_date_of_service;
$$ LANGUAGE sql;

-- A payment's claim information (113 MITAREXClaimTransaction): saving a transaction reads its row, if any.
CREATE TABLE IF NOT EXISTS claim_transactions (
    claim_trans_id      uuid,
    trans_id            uuid,
    practice_id         varchar(4),
    moa_segment         varchar(255),
    mia_segment         varchar(255),
    allowed_amt         numeric(19,2),
    pat_resp_amt        numeric(19,2),
    covered_amt         numeric(19,2),
    discount_amt        numeric(19,2),
    per_day_limit_amt   numeric(19,2),
    payer_paid_pat_amt  numeric(19,2),
    tax_amt             numeric(19,2),
    before_tax_amt      numeric(19,2),
    adjudication_date   timestamp,
    create_timestamp    timestamp DEFAULT now(),
    created_by          integer,
    modify_timestamp    timestamp DEFAULT now(),
    modified_by         integer
);

-- A transaction's refund address and payee, its external ids and the kind of patient refunded (113 MITAREXTransaction
-- writes them with every transaction).
ALTER TABLE transactions ADD COLUMN IF NOT EXISTS refund_address_line1 varchar(55);
ALTER TABLE transactions ADD COLUMN IF NOT EXISTS refund_address_line2 varchar(55);
ALTER TABLE transactions ADD COLUMN IF NOT EXISTS refund_city varchar(35);
ALTER TABLE transactions ADD COLUMN IF NOT EXISTS refund_state varchar(3);
ALTER TABLE transactions ADD COLUMN IF NOT EXISTS refund_zip varchar(9);
ALTER TABLE transactions ADD COLUMN IF NOT EXISTS refund_country_id varchar(36);
ALTER TABLE transactions ADD COLUMN IF NOT EXISTS refund_county_id varchar(36);
ALTER TABLE transactions ADD COLUMN IF NOT EXISTS refund_to_name varchar(100);
ALTER TABLE transactions ADD COLUMN IF NOT EXISTS external_id1 varchar(50);
ALTER TABLE transactions ADD COLUMN IF NOT EXISTS external_id2 varchar(50);
ALTER TABLE transactions ADD COLUMN IF NOT EXISTS refund_pat_type varchar(1);

-- The reason codes linked to a transaction or to its lines (113 MITAREXReasonCode): saving a transaction replaces its
-- transaction-level links.
CREATE TABLE IF NOT EXISTS reason_code_links (
    trans_id          uuid,
    charge_id         uuid,
    practice_id       varchar(4),
    reason_code_id    varchar(36),
    reason_code_type  varchar(1),
    library_id        varchar(36),
    source_id         uuid
);

-- A transaction's row stamp, by which a batch's transactions are checked for changes by another user before a save.
ALTER TABLE transactions ADD COLUMN IF NOT EXISTS row_timestamp timestamp DEFAULT now();
