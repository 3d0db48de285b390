-- Evaluation requests of the portal (258's NgwebEvaluationRequest/-Xref/NgwebAppointmentXref):
-- the request of an applicant and the persons it covers, and the appointments booked for them.

CREATE TABLE IF NOT EXISTS ngweb_evaluation_req (
    row_id                    varchar(36)  NOT NULL PRIMARY KEY,
    evaluation_id             varchar(40)  NOT NULL,
    provider_id               varchar(36),
    practice_id               varchar(36),
    nx_practice_id            varchar(36),
    location_id               varchar(36),
    hro_name                  varchar(255),
    travel_type               varchar(40),
    travel_date               timestamp,
    work_phone_secure         varchar(40),
    work_phone_nonsecure      varchar(40),
    title                     varchar(255),
    grade                     varchar(40),
    assigned_organization     varchar(255),
    evaluation_type           varchar(255),
    special_program           varchar(255),
    priority                  int,
    status                    int,
    comments                  text,
    ain                       varchar(40),
    station                   varchar(40),
    request_source            varchar(40),
    date_received             timestamp,
    date_processed            timestamp,
    error_message             text,
    xml_data                  bytea,
    timezone                  int,
    stub_processed            varchar(1),
    stub_processed_timestamp  timestamp,
    delete_ind                char(1)      NOT NULL DEFAULT 'N',
    created_by                varchar(36),
    create_timestamp          timestamp    DEFAULT now(),
    modified_by               varchar(36),
    modify_timestamp          timestamp    DEFAULT now()
);

CREATE TABLE IF NOT EXISTS ngweb_evaluation_xref (
    row_id                    varchar(36)  NOT NULL PRIMARY KEY,
    evaluation_id             varchar(40)  NOT NULL,
    person_id                 varchar(36),
    person_type               varchar(40),
    other_id                  varchar(40),
    evaluation_person         smallint,
    dependent_applicant_ind   varchar(1),
    requested_start_date      timestamp,
    requested_end_date        timestamp,
    xml_data                  bytea,
    needresolve_ind           varchar(1),
    timezone                  int,
    delete_ind                char(1)      NOT NULL DEFAULT 'N',
    created_by                varchar(36),
    create_timestamp          timestamp    DEFAULT now(),
    modified_by               varchar(36),
    modify_timestamp          timestamp    DEFAULT now()
);

CREATE TABLE IF NOT EXISTS ngweb_appointment_xref (
    row_id                    varchar(36)  NOT NULL PRIMARY KEY,
    evaluation_id             varchar(40)  NOT NULL,
    person_id                 varchar(36),
    appointment_id            varchar(36),
    timezone                  int,
    delete_ind                char(1)      NOT NULL DEFAULT 'N',
    created_by                varchar(36),
    create_timestamp          timestamp    DEFAULT now(),
    modified_by               varchar(36),
    modify_timestamp          timestamp    DEFAULT now()
);
