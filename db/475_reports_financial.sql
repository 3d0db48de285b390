-- Reports: what the financial report definitions (243) read besides the financial tables, in their
-- plainest form.

-- Line item/bucket charge balance (243 modChgBal): an invoice's number shows for charges whose source is an invoice.
CREATE TABLE IF NOT EXISTS invoices (
    invoice_id uuid NOT NULL PRIMARY KEY,
    invoice_nbr integer
);

-- The system source types (code_tables 'sys_source') that charges and transactions name by source_type.
INSERT INTO code_tables (code_type, code, description)
SELECT 'sys_source', v.code, v.description
FROM (VALUES ('V', 'Encounter'), ('I', 'Invoice'), ('A', 'Account')) AS v(code, description)
WHERE NOT EXISTS (SELECT 1 FROM code_tables ct WHERE ct.code_type = 'sys_source' AND ct.code = v.code);
