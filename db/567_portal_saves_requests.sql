-- Patients' requests and reads that the portal's message handlers (138) store through the base processor's save:
-- enrolment requests (SELF_ENRL) with the name and e-mail address the patient gave, which the enrolment
-- result's denial e-mail reads back; reads of chart documents (DOC_HIST): the portal's document, the practice, who
-- read it and when. Appointment requests (APT_REQ) and medication renewals (MED-RNW-RQ, with their medications)
-- save into their tables of 135_portal_objects.sql and 330_patient_chart_items.sql.
ALTER TABLE nx_enroll_request ADD COLUMN IF NOT EXISTS first_name varchar(60);
ALTER TABLE nx_enroll_request ADD COLUMN IF NOT EXISTS last_name varchar(60);
ALTER TABLE nx_enroll_request ADD COLUMN IF NOT EXISTS email varchar(255);

ALTER TABLE nx_document_action ADD COLUMN IF NOT EXISTS nx_doc_id varchar(36);
ALTER TABLE nx_document_action ADD COLUMN IF NOT EXISTS nx_practice_id varchar(36);
ALTER TABLE nx_document_action ADD COLUMN IF NOT EXISTS readby_id varchar(36);
ALTER TABLE nx_document_action ADD COLUMN IF NOT EXISTS read_when timestamp;

-- When the practice read an appointment request (a response marks it unread again), and the responses to requests
-- (APT_RESP), which the response lists read by request and by who wrote them.
ALTER TABLE nx_appointment_request ADD COLUMN IF NOT EXISTS read_when timestamp;

CREATE TABLE IF NOT EXISTS nx_appointment_response (
    row_id           varchar(36) NOT NULL PRIMARY KEY,
    request_id       varchar(36),
    nx_practice_id   varchar(36),
    originator       varchar(255),
    message          text,
    delete_ind       char(1) DEFAULT 'N',
    created_by       varchar(36),
    create_timestamp timestamp,
    modified_by      varchar(36),
    modify_timestamp timestamp
);

-- Documents pushed to a patient's practice (DOC_PUSH) as the portal receives them.
CREATE TABLE IF NOT EXISTS nx_document_push (
    row_id           varchar(36) NOT NULL PRIMARY KEY,
    file_id          varchar(36),
    person_id        varchar(36),
    nx_practice_id   varchar(36),
    subject          varchar(255),
    body             text,
    first_name       varchar(60),
    last_name        varchar(60),
    sent_when        timestamp,
    received_when    timestamp,
    delete_ind       char(1) DEFAULT 'N',
    created_by       varchar(36),
    create_timestamp timestamp,
    modified_by      varchar(36),
    modify_timestamp timestamp
);

-- Documents uploaded for patients (PATIENTDOC, PATDOCV2, PATDOCNC; the file recall reads them back): the file and the
-- patient's link to it (db/301 made both tables with their keys only).
ALTER TABLE nx_document_file ADD COLUMN IF NOT EXISTS name varchar(255);
ALTER TABLE nx_document_file ADD COLUMN IF NOT EXISTS file_type integer;
ALTER TABLE nx_document_file ADD COLUMN IF NOT EXISTS file_size bigint;
ALTER TABLE nx_document_file ADD COLUMN IF NOT EXISTS file_data bytea;
ALTER TABLE nx_document_file ADD COLUMN IF NOT EXISTS date_uploaded timestamp;
ALTER TABLE nx_document_file ADD COLUMN IF NOT EXISTS provider_guid varchar(36);
ALTER TABLE nx_document_file ADD COLUMN IF NOT EXISTS delete_ind char(1) DEFAULT 'N';
ALTER TABLE nx_document_file ADD COLUMN IF NOT EXISTS created_by varchar(36);
ALTER TABLE nx_document_file ADD COLUMN IF NOT EXISTS create_timestamp timestamp;
ALTER TABLE nx_document_file ADD COLUMN IF NOT EXISTS modified_by varchar(36);
ALTER TABLE nx_document_file ADD COLUMN IF NOT EXISTS modify_timestamp timestamp;

ALTER TABLE nx_patient_document ADD COLUMN IF NOT EXISTS name varchar(255);
ALTER TABLE nx_patient_document ADD COLUMN IF NOT EXISTS date_uploaded timestamp;
ALTER TABLE nx_patient_document ADD COLUMN IF NOT EXISTS comments text;
ALTER TABLE nx_patient_document ADD COLUMN IF NOT EXISTS delete_ind char(1) DEFAULT 'N';
ALTER TABLE nx_patient_document ADD COLUMN IF NOT EXISTS created_by varchar(36);
ALTER TABLE nx_patient_document ADD COLUMN IF NOT EXISTS create_timestamp timestamp;
ALTER TABLE nx_patient_document ADD COLUMN IF NOT EXISTS modified_by varchar(36);
ALTER TABLE nx_patient_document ADD COLUMN IF NOT EXISTS modify_timestamp timestamp;
