-- Payer master and code tables read by 007 GalraNo.DataAccess (PayerDAL, CodeTablesDbHelper).
CREATE TABLE IF NOT EXISTS payer_mstr (
    payer_id             uuid PRIMARY KEY,
    payer_name           varchar(40),
    address_line_1       varchar(55),
    address_line_2       varchar(55),
    city                 varchar(35),
    state                varchar(3),
    zip                  varchar(9),
    contact_last_name    varchar(30),
    contact_first_name   varchar(30),
    contact_middle_name  varchar(25),
    contact_phone        varchar(10),
    contact_ext          varchar(5),
    contact_fax          varchar(10),
    delete_ind           char(1) DEFAULT 'N'
);

CREATE TABLE IF NOT EXISTS code_tables (
    code_type    varchar(30) NOT NULL,
    code         varchar(30) NOT NULL,
    description  varchar(80),
    delete_ind   char(1) DEFAULT 'N'
);

-- EPCS access per user (values encrypted by 007 ePCSAccess) and its logical-access audit.
CREATE TABLE IF NOT EXISTS user_epcs (
    user_id           integer PRIMARY KEY,
    registrar         varchar(255),
    prescriber        varchar(255),
    create_timestamp  timestamp,
    modify_timestamp  timestamp,
    created_by        integer,
    modified_by       integer
);

CREATE TABLE IF NOT EXISTS epcs_audit_logical_access (
    audit_id          uuid PRIMARY KEY,
    user_id           integer,
    audit_type        integer,
    successful        integer,
    description       varchar(1000),
    registrar1_id     integer,
    registrar2_id     integer,
    created_by        integer,
    create_timestamp  timestamp,
    symantec_time     timestamp
);
