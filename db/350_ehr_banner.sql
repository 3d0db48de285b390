-- The patient banner's (009) hover lists: the allergies' names (allergy_mstr); the ICD-9 codes' names
-- (icd9cm_code_mstr); and the user's component preferences (the medication hover's controlled-substance
-- highlighting, as XML).
CREATE TABLE IF NOT EXISTS allergy_mstr (
    allergy_id       varchar(20)   NOT NULL,
    allergy_type_id  integer       NOT NULL,
    description      varchar(255),
    PRIMARY KEY (allergy_id, allergy_type_id)
);

CREATE TABLE IF NOT EXISTS icd9cm_code_mstr (
    icd9cm_code_id  varchar(10)   NOT NULL PRIMARY KEY,
    description     varchar(255)
);

CREATE TABLE IF NOT EXISTS user_component_preference (
    enterprise_id  varchar(5)    NOT NULL,
    practice_id    varchar(4)    NOT NULL,
    user_id        integer       NOT NULL,
    name           varchar(100)  NOT NULL,
    data           text,
    PRIMARY KEY (enterprise_id, practice_id, user_id, name)
);


-- The patient's no-unresolved-allergies flag (patient_allergy_flags, as the allergy data access sets it): at the
-- practice, or enterprise-wide ('0000') for an enterprise chart; 'N' where none is set.
CREATE OR REPLACE FUNCTION ng_allerg_get_no_unres_allergs(pi_sPracticeId varchar, pi_sPersonId varchar, pi_sEnterpriseId varchar,
    pi_enterpriseChart boolean, OUT po_sNoUnresAllergies varchar) LANGUAGE sql AS $$
    SELECT COALESCE((SELECT no_unres_allergies_ind FROM patient_allergy_flags WHERE enterprise_id = pi_sEnterpriseId
        AND practice_id = CASE WHEN pi_enterpriseChart THEN '0000' ELSE pi_sPracticeId END AND person_id = pi_sPersonId::uuid), 'N')::varchar
$$;
