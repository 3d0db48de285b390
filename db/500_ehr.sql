-- EHR and e-prescribing tables that 009, 142, 007, 201 and 248 read and write.

-- 009's banner: the cardiology and ophthalmology templates' alert lists of a patient (a cardiology alert counts while
-- it has no stop date, yyyymmdd, or one after today).
CREATE TABLE IF NOT EXISTS card_alerts_ (
    enterprise_id  varchar(5),
    practice_id    varchar(4),
    person_id      uuid,
    stopdate       varchar(8)
);

CREATE TABLE IF NOT EXISTS eyealertlist_ (
    enterprise_id  varchar(5),
    practice_id    varchar(4),
    person_id      uuid
);

-- 142's diagnosis search: a user's favourite diagnosis groups of a practice and the codes in each. The favourite
-- search (ng_search_favorite) lists the group's codes of the code library that hold the search text (all of them
-- for none), in the columns of ng_search_diagnosis; called with or without the encounter date and the patient.
CREATE TABLE IF NOT EXISTS icd_favorite_mstr (
    favorite_id       uuid          NOT NULL PRIMARY KEY,
    practice_id       varchar(4),
    user_id           integer,
    favorite_name     varchar(100),
    created_by        integer,
    create_timestamp  timestamp
);

CREATE TABLE IF NOT EXISTS icd_favorite_xref (
    favorite_id  uuid         NOT NULL,
    icd_code     varchar(10)  NOT NULL,
    PRIMARY KEY (favorite_id, icd_code)
);

CREATE OR REPLACE FUNCTION ng_search_favorite(pi_search varchar, pi_favorite_id uuid, pi_encounter_date timestamp, pi_patient_id varchar,
    pi_diag_lib_id varchar, pi_practice_id varchar, pi_user integer)
RETURNS TABLE (rank bigint, icd_term varchar, icd_description varchar, icd varchar, term varchar, chronic_ind char(1), eff_date varchar,
    exp_date varchar, hcc_id varchar, hcc_description varchar, comm_coefficient varchar, hcc_inst_coefficient varchar, rxhcc_id varchar,
    rxhcc_description varchar, rxhcc_inst_coefficient varchar, lowincome_over65 varchar, lowincome_under65 varchar, over65 varchar,
    under65 varchar, nghcc_id varchar, ngrxhcc_id varchar)
LANGUAGE sql AS $$
    SELECT row_number() OVER (ORDER BY c.icd_code), (c.description || ' (' || c.icd_code || ')')::varchar, c.description, c.icd_code,
           COALESCE(c.clinical_term, c.description), 'N'::char(1), c.eff_date, c.exp_date, ''::varchar, ''::varchar, ''::varchar,
           ''::varchar, ''::varchar, ''::varchar, ''::varchar, ''::varchar, ''::varchar, ''::varchar, ''::varchar, ''::varchar, ''::varchar
      FROM icd_favorite_xref x
      JOIN icd_code_mstr c ON c.icd_code = x.icd_code AND c.diagnosis_code_lib_id = pi_diag_lib_id
     WHERE x.favorite_id = pi_favorite_id
       AND (COALESCE(pi_search, '') = '' OR c.icd_code ILIKE '%' || pi_search || '%' OR c.description ILIKE '%' || pi_search || '%'
            OR c.clinical_term ILIKE '%' || pi_search || '%')
     ORDER BY c.icd_code
$$;

CREATE OR REPLACE FUNCTION ng_search_favorite(pi_search varchar, pi_favorite_id uuid, pi_encounter_date timestamp,
    pi_diag_lib_id varchar, pi_practice_id varchar, pi_user integer)
RETURNS TABLE (rank bigint, icd_term varchar, icd_description varchar, icd varchar, term varchar, chronic_ind char(1), eff_date varchar,
    exp_date varchar, hcc_id varchar, hcc_description varchar, comm_coefficient varchar, hcc_inst_coefficient varchar, rxhcc_id varchar,
    rxhcc_description varchar, rxhcc_inst_coefficient varchar, lowincome_over65 varchar, lowincome_under65 varchar, over65 varchar,
    under65 varchar, nghcc_id varchar, ngrxhcc_id varchar)
LANGUAGE sql AS $$
    SELECT * FROM ng_search_favorite(pi_search, pi_favorite_id, pi_encounter_date, NULL::varchar, pi_diag_lib_id, pi_practice_id, pi_user)
$$;

CREATE OR REPLACE FUNCTION ng_search_favorite(pi_search varchar, pi_favorite_id uuid, pi_patient_id varchar,
    pi_diag_lib_id varchar, pi_practice_id varchar, pi_user integer)
RETURNS TABLE (rank bigint, icd_term varchar, icd_description varchar, icd varchar, term varchar, chronic_ind char(1), eff_date varchar,
    exp_date varchar, hcc_id varchar, hcc_description varchar, comm_coefficient varchar, hcc_inst_coefficient varchar, rxhcc_id varchar,
    rxhcc_description varchar, rxhcc_inst_coefficient varchar, lowincome_over65 varchar, lowincome_under65 varchar, over65 varchar,
    under65 varchar, nghcc_id varchar, ngrxhcc_id varchar)
LANGUAGE sql AS $$
    SELECT * FROM ng_search_favorite(pi_search, pi_favorite_id, NULL::timestamp, pi_patient_id, pi_diag_lib_id, pi_practice_id, pi_user)
$$;

CREATE OR REPLACE FUNCTION ng_search_favorite(pi_search varchar, pi_favorite_id uuid, pi_diag_lib_id varchar, pi_practice_id varchar,
    pi_user integer)
RETURNS TABLE (rank bigint, icd_term varchar, icd_description varchar, icd varchar, term varchar, chronic_ind char(1), eff_date varchar,
    exp_date varchar, hcc_id varchar, hcc_description varchar, comm_coefficient varchar, hcc_inst_coefficient varchar, rxhcc_id varchar,
    rxhcc_description varchar, rxhcc_inst_coefficient varchar, lowincome_over65 varchar, lowincome_under65 varchar, over65 varchar,
    under65 varchar, nghcc_id varchar, ngrxhcc_id varchar)
LANGUAGE sql AS $$
    SELECT * FROM ng_search_favorite(pi_search, pi_favorite_id, NULL::timestamp, NULL::varchar, pi_diag_lib_id, pi_practice_id, pi_user)
$$;

-- 007's zip/radius pairs of the pharmacy download are written with who made and changed them, and when.
ALTER TABLE erx_pharm_zip_pairs ADD COLUMN IF NOT EXISTS created_by integer;
ALTER TABLE erx_pharm_zip_pairs ADD COLUMN IF NOT EXISTS create_timestamp timestamp;
ALTER TABLE erx_pharm_zip_pairs ADD COLUMN IF NOT EXISTS modified_by integer;
ALTER TABLE erx_pharm_zip_pairs ADD COLUMN IF NOT EXISTS modify_timestamp timestamp;

-- 248's and 201's provider delegates: the users who work a provider's approval queue and tasks, with what they may
-- sign off; a provider is out of the office at the practice while their out-of-office flag is set.
CREATE TABLE IF NOT EXISTS workflow_prov_delegates (
    practice_id              varchar(4)  NOT NULL,
    provider_id              uuid        NOT NULL,
    delegate_user_id         integer     NOT NULL,
    delegate_provider_ind    char(1),
    display_paq_ind          char(1),
    display_workflow_ind     char(1),
    paq_use_always_ind       char(1),
    workflow_use_always_ind  char(1),
    documents_ind            char(1),
    images_ind               char(1),
    notes_ind                char(1),
    ics_ind                  char(1),
    labs_ind                 char(1),
    reports_ind              char(1),
    hie_documents_ind        char(1),
    tasks_ind                char(1),
    created_by               integer,
    modified_by              integer,
    PRIMARY KEY (practice_id, provider_id, delegate_user_id)
);

ALTER TABLE provider_practice_mstr ADD COLUMN IF NOT EXISTS out_of_office_ind char(1);
ALTER TABLE provider_practice_mstr ADD COLUMN IF NOT EXISTS scheduled_ind char(1);

CREATE OR REPLACE FUNCTION fn_is_provider_out_of_office(p_practice_id varchar, p_provider_id uuid) RETURNS boolean LANGUAGE sql AS $$
    SELECT EXISTS (SELECT 1 FROM provider_practice_mstr WHERE practice_id = p_practice_id AND provider_id = p_provider_id AND out_of_office_ind = 'Y')
$$;
