-- 155 (lab results entry): the result tables EditResults saves a panel and its results to (LabPanel, LabResult):
-- the panel (OBR) and patient rows, the results (OBX), comments, and the result order per test.
-- req_date_time and spec_rcv_date_time are text: a panel without those times saves them as ''.
CREATE TABLE IF NOT EXISTS lab_results_obr_p (
    unique_obr_num        uuid PRIMARY KEY,
    enterprise_id         varchar(5),
    practice_id           varchar(4),
    person_id             varchar(36),
    seg_id                varchar(3),
    unique_pat_num        varchar(36),
    ngn_order_num         uuid,
    req_accession         varchar(30),
    prod_accession        varchar(30),
    obs_batt_id           varchar(255),
    coll_date_time        timestamp,
    ord_phys_code         uuid,
    test_desc             varchar(100),
    action_code           varchar(10),
    clinical_info         varchar(255),
    req_date_time         varchar(30),
    spec_rcv_date_time    varchar(30),
    coll_volume           varchar(20),
    coll_volume_units     varchar(20),
    spec_src_code1        varchar(30),
    spec_src_code1_txt    varchar(100),
    spec_add_code1_txt    varchar(100),
    location_id           uuid,
    order_result_stat     varchar(10),
    requestor_field_1     varchar(60),
    requestor_field_2     varchar(60),
    producer_field_1      varchar(60),
    producer_field_2      varchar(60),
    delete_ind            char(1),
    created_by            integer,
    create_timestamp      timestamp,
    modified_by           integer,
    modify_timestamp      timestamp,
    coll_date_time_tz     smallint,
    req_date_time_tz      smallint,
    spec_rcv_date_time_tz smallint,
    create_timestamp_tz   smallint,
    modify_timestamp_tz   smallint
);

-- The panels EditResults lists (same columns as lab_results_obr_p).
CREATE TABLE IF NOT EXISTS lab_results_obr_i (LIKE lab_results_obr_p);

CREATE TABLE IF NOT EXISTS lab_results_obr2_p (
    unique_obr_num   uuid,
    enterprise_id    varchar(5),
    practice_id      varchar(4),
    person_id        varchar(36),
    created_by       integer,
    create_timestamp timestamp,
    modified_by      integer,
    modify_timestamp timestamp
);

CREATE TABLE IF NOT EXISTS lab_results_obr2_i (LIKE lab_results_obr2_p);

CREATE TABLE IF NOT EXISTS lab_results_p (
    unique_pat_num     varchar(36) PRIMARY KEY,
    enterprise_id      varchar(5),
    practice_id        varchar(4),
    person_id          varchar(36),
    seg_id             varchar(3),
    requestor_id       varchar(30),
    producer_id        varchar(30),
    alt_patient_id     varchar(30),
    last_name          varchar(60),
    first_name         varchar(60),
    middle_name        varchar(60),
    mother_maiden      varchar(60),
    birthday           varchar(8),
    sex                char(1),
    home_phone         varchar(10),
    att_phys_code      varchar(36),
    external_system_id integer,
    date_time_regist   timestamp,
    created_by         integer,
    create_timestamp   timestamp,
    modified_by        integer,
    modify_timestamp   timestamp
);

CREATE TABLE IF NOT EXISTS lab_results_obx (
    unique_obr_num      uuid NOT NULL,
    obx_seq_num         integer NOT NULL,
    enterprise_id       varchar(5),
    practice_id         varchar(4),
    person_id           varchar(36),
    obs_id              varchar(255),
    obs_sub_id          varchar(20),
    observ_value        varchar(255),
    units               varchar(60),
    ref_range           varchar(60),
    abnorm_flags        varchar(10),
    observ_result_stat  varchar(10),
    obs_date_time       timestamp,
    signed_off_ind      char(1),
    result_desc         varchar(100),
    comment_ind         char(1),
    result_seq_num      integer,
    delete_ind          char(1),
    created_by          integer,
    create_timestamp    timestamp,
    modified_by         integer,
    modify_timestamp    timestamp,
    obs_date_time_tz    smallint,
    create_timestamp_tz smallint,
    modify_timestamp_tz smallint
);

CREATE TABLE IF NOT EXISTS lab_results_comm (
    unique_comm_num  uuid,
    enterprise_id    varchar(5),
    practice_id      varchar(4),
    test_order_num   varchar(36),
    person_id        varchar(36),
    obx_seq_num      integer,
    unique_pat_num   varchar(36),
    unique_obr_num   uuid,
    provider_id      varchar(36),
    comment_source   char(1),
    comment_seq_num  integer,
    comment_text     varchar(255),
    prev_seg_id      varchar(3),
    delete_ind       char(1),
    created_by       integer,
    create_timestamp timestamp,
    modified_by      integer,
    modify_timestamp timestamp
);

CREATE TABLE IF NOT EXISTS lab_results_seq (
    test_desc      varchar(100) NOT NULL,
    result_desc    varchar(100) NOT NULL,
    result_seq_num integer
);

-- The server time as DBUtilities.GetServerTime reads it when the database type is not SQL Server
-- ("SELECT systimestamp from dual").
CREATE OR REPLACE VIEW dual AS SELECT localtimestamp AS systimestamp;

-- CommitPanel marks the order's status and who changed it.
ALTER TABLE lab_nor ADD COLUMN IF NOT EXISTS modified_by         integer;
ALTER TABLE lab_nor ADD COLUMN IF NOT EXISTS modify_timestamp    timestamp;
ALTER TABLE lab_nor ADD COLUMN IF NOT EXISTS modify_timestamp_tz smallint;
