-- 011's practice screen (PracticesDataModel) on a practice with no payment configuration builds one
-- for the payment provider whose id is the empty Guid, "no payment provider" (nx_payment_provider, db/301: the
-- screen lists the providers by name, and this one, in use for nothing, has no settings of its own), and it loads
-- and saves the practice's default responses (GalraNo.NextMD/PortalDefaultResponses.cs).
INSERT INTO nx_payment_provider (row_id, name, delete_ind)
SELECT '00000000-0000-0000-0000-000000000000', 'None', 'N'
WHERE NOT EXISTS (SELECT 1 FROM nx_payment_provider WHERE row_id = '00000000-0000-0000-0000-000000000000');

CREATE TABLE IF NOT EXISTS nx_practice_default_response (
    row_id           varchar(36)  NOT NULL PRIMARY KEY,
    nx_practice_id   varchar(36)  NOT NULL,
    owner_id         varchar(36),
    category         integer      NOT NULL,
    sub_category     varchar(100),
    name             varchar(100),
    text_value       text,
    is_subcategory   char(1)      DEFAULT 'N',
    delete_ind       char(1)      DEFAULT 'N',
    created_by       varchar(36),
    create_timestamp timestamp,
    modified_by      varchar(36),
    modify_timestamp timestamp
);
