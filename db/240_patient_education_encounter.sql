-- Patient-education handouts saved in an encounter (108's SaveAsForm, GalraNo.EMR.Data PatientEducationDataDbHelper;
-- 083's encounter look-ups read enc_id, document_desc and pat_educ_doc_uniq_id): the handout's file is kept in the row.
CREATE TABLE IF NOT EXISTS patient_education (
    document_id           uuid          NOT NULL PRIMARY KEY,
    enc_id                uuid          NOT NULL,
    document_desc         varchar(255)  NOT NULL,
    pat_educ_doc_uniq_id  uuid          NOT NULL,
    file_name             varchar(260),
    doc_data              bytea,
    created_by            integer       NOT NULL,
    create_timestamp      timestamp     NOT NULL DEFAULT now()
);
