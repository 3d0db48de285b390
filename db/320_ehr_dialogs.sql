-- The EHR dialogs (142): SNOMED synonyms of the terminology, the practices and the users.
CREATE TABLE IF NOT EXISTS snomed_descriptions (
    concept_id  varchar(18)   NOT NULL,
    term        varchar(255)  NOT NULL
);

CREATE TABLE IF NOT EXISTS snomed_synonym (
    synonym_id        varchar(36)   NOT NULL PRIMARY KEY,
    concept_id        varchar(18)   NOT NULL,
    practice_id       varchar(4)    NOT NULL,
    synonym_user_id   integer       NOT NULL,
    description       varchar(255),
    created_by        integer,
    create_timestamp  timestamp,
    modified_by       integer,
    modify_timestamp  timestamp
);

-- SNOMED concepts mapped to ICD codes by the mapping dialog.
CREATE TABLE IF NOT EXISTS snomed_icd_xref (
    concept_id        varchar(18)   NOT NULL,
    icd_code          varchar(10)   NOT NULL,
    description       varchar(255),
    create_timestamp  timestamp
);

-- The sigs the user-defined medication dialog offers.
CREATE TABLE IF NOT EXISTS sig_mstr (
    sig_key    varchar(20)   NOT NULL PRIMARY KEY,
    sig_desc   varchar(255),
    delete_ind char(1)       NOT NULL DEFAULT 'N'
);

-- The practice's own medications (user-defined medication dialog), their dose forms and routes,
-- prescription defaults and state controlled-substance rules.
CREATE TABLE IF NOT EXISTS user_defined_med (
    ndc_id            varchar(11)   NOT NULL PRIMARY KEY,
    med_id            integer       NOT NULL,
    enterprise_id     varchar(5),
    brand_name        varchar(100),
    generic_name      varchar(100),
    route_desc        varchar(60),
    dose_form_id      varchar(10),
    dose_form_inter   varchar(60),
    dose              varchar(60),
    med_class_id      char(1),
    generic_ind       char(1),
    dea_id            char(1),
    delete_ind        char(1)       NOT NULL DEFAULT 'N',
    created_by        integer,
    create_timestamp  timestamp,
    modified_by       integer,
    modify_timestamp  timestamp
);

CREATE TABLE IF NOT EXISTS dose_forms (
    dose_form_id     varchar(10)  NOT NULL PRIMARY KEY,
    dose_form_inter  varchar(60)
);

CREATE TABLE IF NOT EXISTS med_routes (
    route_desc  varchar(60)  NOT NULL PRIMARY KEY
);

CREATE TABLE IF NOT EXISTS med_defaults (
    default_type      integer       NOT NULL,
    med_id            integer       NOT NULL,
    enterprise_id     varchar(5)    NOT NULL,
    default_sig       varchar(255),
    quantity          varchar(20),
    refills           integer,
    daw_ind           char(1),
    created_by        integer,
    create_timestamp  timestamp,
    modified_by       integer,
    modify_timestamp  timestamp,
    PRIMARY KEY (default_type, med_id, enterprise_id)
);

CREATE TABLE IF NOT EXISTS med_state_dea_regs (
    med_id            integer       NOT NULL PRIMARY KEY,
    state_dea_id      integer,
    disable_erx_ind   char(1),
    disable_fax_ind   char(1),
    created_by        integer,
    create_timestamp  timestamp,
    modified_by       integer,
    modify_timestamp  timestamp
);

-- Synonyms of ICD codes given by a practice (synonym_user_id 0) or a user (practice_id '0000').
CREATE TABLE IF NOT EXISTS icd_synonym (
    synonym_id        varchar(36)   NOT NULL PRIMARY KEY,
    icd_code          varchar(10)   NOT NULL,
    practice_id       varchar(4)    NOT NULL,
    synonym_user_id   integer       NOT NULL,
    description       varchar(255),
    created_by        integer,
    create_timestamp  timestamp
);

-- The provider search dialog's columns (its given SQL names them) and the practices' supervising providers.
ALTER TABLE provider_mstr ADD COLUMN IF NOT EXISTS refer_practice_name varchar(100);
ALTER TABLE provider_mstr ADD COLUMN IF NOT EXISTS phone_ext varchar(10);
ALTER TABLE provider_mstr ADD COLUMN IF NOT EXISTS fax varchar(20);
ALTER TABLE provider_mstr ADD COLUMN IF NOT EXISTS fax_extras varchar(20);
ALTER TABLE provider_practice_mstr ADD COLUMN IF NOT EXISTS supervisor_ind char(1);

-- The pharmacies downloaded from the SureScripts directory, and the practice's hidden pharmacies.
CREATE TABLE IF NOT EXISTS erx_pharmacy (
    ncpdp_id          varchar(10)   NOT NULL PRIMARY KEY,
    name              varchar(100),
    address_line_1    varchar(55),
    address_line_2    varchar(55),
    city              varchar(35),
    state             varchar(3),
    zip               varchar(9),
    phone             varchar(20),
    fax               varchar(20),
    npi               varchar(10),
    pharmacy_model    varchar(10),
    enroll_date       timestamp,
    unenroll_date     timestamp,
    partner_account   varchar(35),
    service_level     varchar(10),
    store_number      varchar(35),
    network           varchar(35),
    specialty_ind     varchar(10),
    longtermcare_ind  varchar(10),
    created_by        integer,
    create_timestamp  timestamp,
    modified_by       integer,
    modify_timestamp  timestamp
);
ALTER TABLE pharmacy_mstr ADD COLUMN IF NOT EXISTS delete_ind char(1) DEFAULT 'N';

-- Faxes (142's FaxDialog): the fax sent (fax_result), the documents of a multi-document fax
-- (fax_xref) and the fax/print audit.
CREATE TABLE IF NOT EXISTS fax_result (
    fax_result_id        varchar(36)   NOT NULL PRIMARY KEY,
    person_id            varchar(36),
    enterprise_id        varchar(5),
    practice_id          varchar(4),
    location_id          varchar(36),
    user_id              integer,
    fax_id               integer,
    to_name              varchar(100),
    to_company           varchar(100),
    to_fax               varchar(30),
    to_comments          varchar(2000),
    fax_status           integer,
    year_sent            integer,
    month_sent           integer,
    day_sent             integer,
    hour_sent            integer,
    minute_sent          integer,
    second_sent          integer,
    doc_id               varchar(36),
    doc_type             varchar(30),
    created_by           integer,
    create_timestamp     timestamp     NOT NULL DEFAULT CURRENT_TIMESTAMP,
    modified_by          integer,
    modify_timestamp     timestamp     NOT NULL DEFAULT CURRENT_TIMESTAMP,
    to_address_line_1    varchar(55),
    to_address_line_2    varchar(55),
    to_zip               varchar(9),
    to_city              varchar(35),
    to_state             varchar(3),
    toll_ind             char(1),
    area_code_rules_ind  char(1),
    coverpage_ind        char(1),
    create_timestamp_tz  integer,
    modify_timestamp_tz  integer,
    enc_id               varchar(36)
);

CREATE TABLE IF NOT EXISTS fax_xref (
    fax_result_id  varchar(36)  NOT NULL,
    fax_id         integer      NOT NULL,
    doc_id         varchar(36),
    doc_type       varchar(30),
    enc_id         varchar(36)
);

CREATE TABLE IF NOT EXISTS audit_fax_print (
    uniq_id             varchar(36)   NOT NULL PRIMARY KEY,
    person_id           varchar(36),
    user_id             integer,
    enc_id              varchar(36),
    file_id             varchar(36),
    description         varchar(2000),
    operation_type      varchar(60),
    send_to             varchar(100),
    enterprise_id       varchar(5),
    practice_id         varchar(4),
    audit_timestamp     timestamp,
    fax_number          varchar(30),
    audit_timestamp_tz  integer
);

-- Diagnosis codes (ICD) and their search (the ICD search dialog runs ng_search_diagnosis with the
-- search text, [the encounter date], [the patient], the user, the billing-only flag, the code
-- library, the practice, the no-encounter flag and the enterprise): the codes whose code,
-- description or clinical term holds the text and that are valid on the encounter date, by code.
CREATE TABLE IF NOT EXISTS icd_code_mstr (
    icd_code               varchar(10)   NOT NULL,
    diagnosis_code_lib_id  varchar(36)   NOT NULL,
    description            varchar(255),
    clinical_term          varchar(255),
    eff_date               varchar(8),
    exp_date               varchar(8),
    PRIMARY KEY (icd_code, diagnosis_code_lib_id)
);

CREATE OR REPLACE FUNCTION ng_search_diagnosis(pi_search varchar, pi_encounter_date timestamp, pi_patient_id varchar, pi_user integer,
    pi_billing_search varchar, pi_diag_lib_id varchar, pi_practice_id varchar, pi_kbm_search varchar, pi_enterprise_id varchar)
RETURNS TABLE (rank bigint, icd_term varchar, icd_description varchar, icd varchar, term varchar, chronic_ind char(1), eff_date varchar,
    exp_date varchar, hcc_id varchar, hcc_description varchar, comm_coefficient varchar, hcc_inst_coefficient varchar, rxhcc_id varchar,
    rxhcc_description varchar, rxhcc_inst_coefficient varchar, lowincome_over65 varchar, lowincome_under65 varchar, over65 varchar,
    under65 varchar, nghcc_id varchar, ngrxhcc_id varchar)
LANGUAGE sql AS $$
    SELECT row_number() OVER (ORDER BY c.icd_code), (c.description || ' (' || c.icd_code || ')')::varchar, c.description, c.icd_code,
           COALESCE(c.clinical_term, c.description), 'N'::char(1), c.eff_date, c.exp_date, ''::varchar, ''::varchar, ''::varchar,
           ''::varchar, ''::varchar, ''::varchar, ''::varchar, ''::varchar, ''::varchar, ''::varchar, ''::varchar, ''::varchar, ''::varchar
      FROM icd_code_mstr c
     WHERE c.diagnosis_code_lib_id = pi_diag_lib_id
       AND (c.icd_code ILIKE '%' || pi_search || '%' OR c.description ILIKE '%' || pi_search || '%'
            OR c.clinical_term ILIKE '%' || pi_search || '%')
       AND (pi_encounter_date IS NULL OR ((c.eff_date IS NULL OR c.eff_date <= to_char(pi_encounter_date, 'YYYYMMDD'))
            AND (c.exp_date IS NULL OR c.exp_date = '' OR c.exp_date >= to_char(pi_encounter_date, 'YYYYMMDD'))))
     ORDER BY c.icd_code
$$;

-- The same search called with no patient, or with neither encounter date nor patient.
CREATE OR REPLACE FUNCTION ng_search_diagnosis(pi_search varchar, pi_encounter_date timestamp, pi_user integer, pi_billing_search varchar,
    pi_diag_lib_id varchar, pi_practice_id varchar, pi_kbm_search varchar, pi_enterprise_id varchar)
RETURNS TABLE (rank bigint, icd_term varchar, icd_description varchar, icd varchar, term varchar, chronic_ind char(1), eff_date varchar,
    exp_date varchar, hcc_id varchar, hcc_description varchar, comm_coefficient varchar, hcc_inst_coefficient varchar, rxhcc_id varchar,
    rxhcc_description varchar, rxhcc_inst_coefficient varchar, lowincome_over65 varchar, lowincome_under65 varchar, over65 varchar,
    under65 varchar, nghcc_id varchar, ngrxhcc_id varchar)
LANGUAGE sql AS $$
    SELECT * FROM ng_search_diagnosis(pi_search, pi_encounter_date, NULL::varchar, pi_user, pi_billing_search, pi_diag_lib_id, pi_practice_id,
        pi_kbm_search, pi_enterprise_id)
$$;

CREATE OR REPLACE FUNCTION ng_search_diagnosis(pi_search varchar, pi_user integer, pi_billing_search varchar, pi_diag_lib_id varchar,
    pi_practice_id varchar, pi_kbm_search varchar, pi_enterprise_id varchar)
RETURNS TABLE (rank bigint, icd_term varchar, icd_description varchar, icd varchar, term varchar, chronic_ind char(1), eff_date varchar,
    exp_date varchar, hcc_id varchar, hcc_description varchar, comm_coefficient varchar, hcc_inst_coefficient varchar, rxhcc_id varchar,
    rxhcc_description varchar, rxhcc_inst_coefficient varchar, lowincome_over65 varchar, lowincome_under65 varchar, over65 varchar,
    under65 varchar, nghcc_id varchar, ngrxhcc_id varchar)
LANGUAGE sql AS $$
    SELECT * FROM ng_search_diagnosis(pi_search, NULL::timestamp, NULL::varchar, pi_user, pi_billing_search, pi_diag_lib_id, pi_practice_id,
        pi_kbm_search, pi_enterprise_id)
$$;

-- The diagnosis code library, status and severity of a diagnosis and the clinical status of a problem are GUIDs
-- (db/243 now creates them so); a database made before that holds integer columns, turned here (no GUID can
-- come from an integer, so their values become null).
DO $$
DECLARE c record;
BEGIN
    FOR c IN SELECT table_name, column_name FROM information_schema.columns
              WHERE data_type = 'integer' AND (table_name, column_name) IN (('patient_diagnosis', 'diagnosis_code_lib_id'),
                    ('patient_diagnosis', 'status_id'), ('patient_diagnosis', 'severity_id'), ('patient_problems', 'clinical_status_id'),
                    ('patient_problems_history', 'clinical_status_id'))
    LOOP
        EXECUTE format('ALTER TABLE %I ALTER COLUMN %I TYPE uuid USING NULL', c.table_name, c.column_name);
    END LOOP;
    IF EXISTS (SELECT 1 FROM information_schema.columns WHERE table_name = 'diagnosis_status_mstr' AND column_name = 'status_id'
               AND data_type = 'integer') THEN
        ALTER TABLE diagnosis_status_mstr ALTER COLUMN status_id TYPE varchar(36) USING status_id::text;
    END IF;
END
$$;
