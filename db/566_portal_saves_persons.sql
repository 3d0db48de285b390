-- Further objects that the portal's message handlers (138) store through the base processor's save:
-- persons' phone numbers (NGPHONE), the securables that grants name (NGSECURE, read by their dictionary), and
-- when a portal account last tried to sign in (its save, LOCKACCT2 and ULCKACCT2, as the unlock handler sets it).
-- E-mail addresses (NGEMAIL), accounts and practice texts (SYNC_WTXT) save into their tables of 135_portal_objects.sql.
CREATE TABLE IF NOT EXISTS nx_phone_number (
    row_id           varchar(36) NOT NULL PRIMARY KEY,
    person_id        varchar(36),
    phone_number     varchar(40),
    extension        varchar(20),
    phone_type       integer DEFAULT 0,
    description      varchar(255),
    delete_ind       char(1) DEFAULT 'N',
    created_by       varchar(36),
    create_timestamp timestamp,
    modified_by      varchar(36),
    modify_timestamp timestamp
);

CREATE TABLE IF NOT EXISTS nx_securable (
    row_id           varchar(36) NOT NULL PRIMARY KEY,
    name             varchar(255),
    is_global        char(1) DEFAULT 'N',
    delete_ind       char(1) DEFAULT 'N',
    created_by       varchar(36),
    create_timestamp timestamp,
    modified_by      varchar(36),
    modify_timestamp timestamp
);

ALTER TABLE nx_account ADD COLUMN IF NOT EXISTS last_login_attempt_timestamp timestamp;
