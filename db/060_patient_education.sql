-- Patient education (part 083 PatientEducationDbHelper): the handout documents and their code, term and category
-- cross-references, as 083's SetupDatabase lays them out, in PostgreSQL types. getdate() is the server clock that
-- 083's inserts name.
CREATE OR REPLACE FUNCTION getdate() RETURNS timestamp LANGUAGE sql STABLE AS 'SELECT localtimestamp';

CREATE TABLE IF NOT EXISTS patient_education_documents (
    uniq_id           uuid           NOT NULL,
    title             varchar(250)   NOT NULL,
    corr_spanish      varchar(50),
    corr_english      varchar(50),
    doc_type          varchar(100),
    language          varchar(100),
    source            varchar(100),
    filename          varchar(50),
    gender            varchar(50),
    age               varchar(500),
    icd9_codes        varchar(3500),
    cpt_codes         varchar(3500),
    categories        varchar(500),
    created_by        integer        NOT NULL,
    modified_by       integer        NOT NULL,
    create_timestamp  timestamp      NOT NULL DEFAULT now(),
    modify_timestamp  timestamp      NOT NULL DEFAULT now(),
    PRIMARY KEY (uniq_id, title),
    UNIQUE (title, language),
    UNIQUE (filename)
);

CREATE TABLE IF NOT EXISTS patient_education_cpt_codes_xref (
    document_id       uuid           NOT NULL,
    cpt_code          varchar(20)    NOT NULL,
    created_by        integer        NOT NULL,
    modified_by       integer        NOT NULL,
    create_timestamp  timestamp      NOT NULL DEFAULT now(),
    modify_timestamp  timestamp      NOT NULL DEFAULT now(),
    PRIMARY KEY (document_id, cpt_code)
);

CREATE TABLE IF NOT EXISTS patient_education_icd9_codes_xref (
    document_id       uuid           NOT NULL,
    icd9_code         varchar(20)    NOT NULL,
    created_by        integer        NOT NULL,
    modified_by       integer        NOT NULL,
    create_timestamp  timestamp      NOT NULL DEFAULT now(),
    modify_timestamp  timestamp      NOT NULL DEFAULT now(),
    PRIMARY KEY (document_id, icd9_code)
);

CREATE TABLE IF NOT EXISTS patient_education_search_terms (
    document_id       uuid           NOT NULL,
    search_term       varchar(100)   NOT NULL,
    created_by        integer        NOT NULL,
    modified_by       integer        NOT NULL,
    create_timestamp  timestamp      NOT NULL DEFAULT now(),
    modify_timestamp  timestamp      NOT NULL DEFAULT now(),
    PRIMARY KEY (document_id, search_term)
);

CREATE TABLE IF NOT EXISTS patient_education_category (
    document_id       uuid           NOT NULL,
    category          varchar(100)   NOT NULL,
    created_by        integer        NOT NULL,
    modified_by       integer        NOT NULL,
    create_timestamp  timestamp      NOT NULL DEFAULT now(),
    modify_timestamp  timestamp      NOT NULL DEFAULT now(),
    PRIMARY KEY (document_id, category)
);
