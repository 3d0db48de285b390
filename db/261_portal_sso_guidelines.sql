-- Patient portal single sign-on enrollment and clinical-guideline runs (132's queue processors; the
-- classes SSOEnabledPracticesData, GaldaRelSystemCollection of the GalraNo.NextMD library and the guideline
-- managers of GalraNo.NextMD.Managers). person, practice, portal_practices, portal_enrollments,
-- appointment_slots and portal_message are made by earlier files.

-- The site's portal system id (the enrollment forwarder's enterprise id).
CREATE TABLE IF NOT EXISTS portal_system (
    system_id varchar(36) NOT NULL PRIMARY KEY
);

-- Practices enabled for single sign-on; newly_assigned_ind 'Y' for those assigned since the site's last run.
CREATE TABLE IF NOT EXISTS sso_enabled_practices (
    nx_practice_id     varchar(36)  NOT NULL PRIMARY KEY,
    practice_name      varchar(100),
    site_id            varchar(100),
    newly_assigned_ind char(1)      DEFAULT 'N',
    modify_timestamp   timestamp    NOT NULL
);

-- Guideline requests for booked appointments: status 0 waits for its CCD, 1 for the guideline service, 2 done.
CREATE TABLE IF NOT EXISTS guideline_requests (
    request_id       varchar(36)  NOT NULL PRIMARY KEY,
    appt_id          varchar(36)  NOT NULL,
    nx_practice_id   varchar(36),
    resource_id      varchar(36),
    appt_date        varchar(8),
    status           integer      NOT NULL,
    ccd_xml          text,
    create_timestamp timestamp    NOT NULL,
    modify_timestamp timestamp
);

-- The practices and providers (resources) the guideline runs are limited to when their filter is on.
CREATE TABLE IF NOT EXISTS guideline_practices (
    nx_practice_id varchar(36) NOT NULL PRIMARY KEY
);
CREATE TABLE IF NOT EXISTS guideline_providers (
    resource_id varchar(36) NOT NULL PRIMARY KEY
);
