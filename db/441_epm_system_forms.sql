-- System forms (235): the rows that its dialogs read and write, in their plainest form (the columns the dialogs use).

-- A patient's providers (frmAMPatProv): one row an assignment, by practice.
CREATE TABLE IF NOT EXISTS patient_provider (
    practice_id          varchar(4) NOT NULL,
    pat_provider_id      uuid NOT NULL,
    person_id            uuid,
    provider_id          uuid,
    reason_exp_id        varchar(36),
    eff_date             varchar(8),
    exp_date             varchar(8),
    ud_pat_prov_nbr      varchar(10),
    create_timestamp_tz  integer,
    modify_timestamp_tz  integer,
    created_by           integer,
    create_timestamp     timestamp,
    modified_by          integer,
    modify_timestamp     timestamp,
    row_timestamp        timestamp DEFAULT now()
);
ALTER TABLE practice_forms ADD COLUMN IF NOT EXISTS stmt_late_fee_sim_lib_id varchar(36);
ALTER TABLE practice_forms ADD COLUMN IF NOT EXISTS stmt_late_fee_days varchar(255);
ALTER TABLE practice_forms ADD COLUMN IF NOT EXISTS stmt_late_fee_sim_id varchar(36);
ALTER TABLE practice_forms ADD COLUMN IF NOT EXISTS latefee_perc_ind char(1);
ALTER TABLE practice_forms ADD COLUMN IF NOT EXISTS latefee_perc varchar(255);
ALTER TABLE practice_misc ADD COLUMN IF NOT EXISTS late_fee_date varchar(8);
ALTER TABLE practice_misc ADD COLUMN IF NOT EXISTS late_fee_user_id integer;

-- Co-pays (frmCopay): a payer's co-pays and a person's copies of them (insurance maintenance), each with its
-- specialties; the specialties offered.
CREATE TABLE IF NOT EXISTS payer_copay (
    payer_copay_id       uuid NOT NULL,
    payer_id             uuid
);
ALTER TABLE payer_copay ADD COLUMN IF NOT EXISTS description varchar(60);
ALTER TABLE payer_copay ADD COLUMN IF NOT EXISTS copay_amt numeric(19,2);
ALTER TABLE payer_copay ADD COLUMN IF NOT EXISTS allow_override_ind char(1);
CREATE TABLE IF NOT EXISTS payer_copay_specialty (
    payer_copay_id       uuid NOT NULL,
    specialty_code       varchar(10)
);
CREATE TABLE IF NOT EXISTS person_payer_copay (
    person_payer_copay_id uuid NOT NULL,
    person_payer_id      uuid
);
ALTER TABLE person_payer_copay ADD COLUMN IF NOT EXISTS payer_copay_id uuid;
ALTER TABLE person_payer_copay ADD COLUMN IF NOT EXISTS description varchar(60);
ALTER TABLE person_payer_copay ADD COLUMN IF NOT EXISTS copay_amt numeric(19,2);
ALTER TABLE person_payer_copay ADD COLUMN IF NOT EXISTS allow_override_ind char(1);
CREATE TABLE IF NOT EXISTS person_payer_copay_specialty (
    person_payer_copay_id uuid NOT NULL,
    specialty_code       varchar(10)
);
CREATE TABLE IF NOT EXISTS specialty_mstr (
    specialty_code       varchar(10) NOT NULL,
    description          varchar(60),
    delete_ind           char(1) DEFAULT 'N'
);
ALTER TABLE payer_copay ADD COLUMN IF NOT EXISTS created_by integer;
ALTER TABLE payer_copay ADD COLUMN IF NOT EXISTS create_timestamp timestamp;
ALTER TABLE payer_copay ADD COLUMN IF NOT EXISTS modified_by integer;
ALTER TABLE payer_copay ADD COLUMN IF NOT EXISTS modify_timestamp timestamp;
ALTER TABLE payer_copay_specialty ADD COLUMN IF NOT EXISTS created_by integer;
ALTER TABLE payer_copay_specialty ADD COLUMN IF NOT EXISTS create_timestamp timestamp;
ALTER TABLE payer_copay_specialty ADD COLUMN IF NOT EXISTS modified_by integer;
ALTER TABLE payer_copay_specialty ADD COLUMN IF NOT EXISTS modify_timestamp timestamp;
ALTER TABLE person_payer_copay ADD COLUMN IF NOT EXISTS created_by integer;
ALTER TABLE person_payer_copay ADD COLUMN IF NOT EXISTS create_timestamp timestamp;
ALTER TABLE person_payer_copay ADD COLUMN IF NOT EXISTS modified_by integer;
ALTER TABLE person_payer_copay ADD COLUMN IF NOT EXISTS modify_timestamp timestamp;
ALTER TABLE person_payer_copay_specialty ADD COLUMN IF NOT EXISTS created_by integer;
ALTER TABLE person_payer_copay_specialty ADD COLUMN IF NOT EXISTS create_timestamp timestamp;
ALTER TABLE person_payer_copay_specialty ADD COLUMN IF NOT EXISTS modified_by integer;
ALTER TABLE person_payer_copay_specialty ADD COLUMN IF NOT EXISTS modify_timestamp timestamp;

-- The installed versions the About box shows (frmAbout): each product's version rows, and the medication
-- updates installed.
CREATE TABLE IF NOT EXISTS version (
    product_id           varchar(10),
    description          varchar(100),
    version              varchar(30),
    create_timestamp     timestamp DEFAULT now()
);
CREATE TABLE IF NOT EXISTS med_update_status (
    update_version       varchar(20),
    update_status        integer,
    install_date         timestamp
);

-- The note dialog (frmNoteDialog): the Word note templates it lists for the user's default note editor (a template
-- with a query and not deleted), each template's document kept as an image.
CREATE TABLE IF NOT EXISTS note_templates (
    note_template_id     varchar(36) PRIMARY KEY,
    image_id             varchar(36),
    description          varchar(80),
    sql_statement        text,
    delete_ind           char(1) DEFAULT 'N',
    created_by           integer,
    create_timestamp     timestamp DEFAULT now(),
    modified_by          integer,
    modify_timestamp     timestamp DEFAULT now()
);

-- The account notes (frmAMNotes, account note modes): a note of a source (its id and type) in a practice, its subject
-- and text, sealed (lockout) or deleted.
CREATE TABLE IF NOT EXISTS account_notes (
    practice_id          varchar(4),
    note_id              varchar(36),
    source_id            varchar(36),
    source_type          varchar(10),
    subject              varchar(80),
    description          varchar(80),
    textdata             text,
    lockout_ind          char(1) DEFAULT 'N',
    lockout_user_id      integer,
    delete_ind           char(1) DEFAULT 'N',
    create_timestamp     timestamp DEFAULT now(),
    create_timestamp_tz  smallint,
    modify_timestamp     timestamp DEFAULT now(),
    modify_timestamp_tz  smallint,
    created_by           integer,
    modified_by          integer,
    row_timestamp        timestamp DEFAULT now(),
    PRIMARY KEY (practice_id, note_id)
);

-- The user's own note descriptions that the notes screen offers (frmAMNotes), each for EPM, EMR or ICS.
CREATE TABLE IF NOT EXISTS user_image_desc_mstr (
    user_image_id        varchar(36),
    user_id              integer,
    description          varchar(80),
    note                 varchar(255),
    epm_ind              char(1) DEFAULT 'Y',
    emr_ind              char(1) DEFAULT 'N',
    ics_ind              char(1) DEFAULT 'N',
    delete_ind           char(1) DEFAULT 'N',
    created_by           integer,
    create_timestamp     timestamp DEFAULT now(),
    modified_by          integer,
    modify_timestamp     timestamp DEFAULT now()
);
