-- Patient portal self-scheduling and enrollment (part 264's appointment and enrollment managers; the data
-- layers AppointmentSearchData, AppointmentBookingData, EPMAppointmentData and PatientPortalAPIEnrollment
-- of the GalraNo.NextMD library). person is made by 022_sign_on.sql.

-- The portal's practices and the practice management enterprise and practice each stands for.
CREATE TABLE IF NOT EXISTS portal_practices (
    nx_practice_id varchar(36) NOT NULL PRIMARY KEY,
    enterprise_id  varchar(5)  NOT NULL,
    practice_id    varchar(4)  NOT NULL
);

-- Times on a practice's schedule that the portal may book: open while appt_id is null.
CREATE TABLE IF NOT EXISTS appointment_slots (
    slot_id        varchar(36)  NOT NULL PRIMARY KEY,
    nx_practice_id varchar(36)  NOT NULL,
    resource_id    varchar(36)  NOT NULL,
    resource_name  varchar(100),
    location_id    varchar(36)  NOT NULL,
    location_name  varchar(100),
    event_id       varchar(36),
    slot_date      varchar(8)   NOT NULL,
    begintime      varchar(4)   NOT NULL,
    endtime        varchar(4)   NOT NULL,
    appt_id        varchar(36)
);

-- Appointments booked through the portal: the practice's appointments (nx_appointment, made by
-- 101_portal_objects.sql) with the schedule's details.
ALTER TABLE nx_appointment ADD COLUMN IF NOT EXISTS enterprise_id varchar(5);
ALTER TABLE nx_appointment ADD COLUMN IF NOT EXISTS practice_id   varchar(4);
ALTER TABLE nx_appointment ADD COLUMN IF NOT EXISTS event_id      varchar(36);
ALTER TABLE nx_appointment ADD COLUMN IF NOT EXISTS resource_id   varchar(36);
ALTER TABLE nx_appointment ADD COLUMN IF NOT EXISTS location_id   varchar(36);
ALTER TABLE nx_appointment ADD COLUMN IF NOT EXISTS endtime       varchar(4);
ALTER TABLE nx_appointment ADD COLUMN IF NOT EXISTS ref_provider  varchar(100);
ALTER TABLE nx_appointment ADD COLUMN IF NOT EXISTS cancel_ind    char(1) NOT NULL DEFAULT 'N';

-- The address of a person added by a booking.
ALTER TABLE person ADD COLUMN IF NOT EXISTS address_line_1 varchar(55);
ALTER TABLE person ADD COLUMN IF NOT EXISTS address_line_2 varchar(55);
ALTER TABLE person ADD COLUMN IF NOT EXISTS city           varchar(35);
ALTER TABLE person ADD COLUMN IF NOT EXISTS state          varchar(3);
ALTER TABLE person ADD COLUMN IF NOT EXISTS zip            varchar(9);

-- The ids external systems know persons by.
CREATE TABLE IF NOT EXISTS person_external_ids (
    external_id   varchar(50) NOT NULL,
    ext_system_id varchar(36) NOT NULL,
    person_id     varchar(36) NOT NULL,
    created_by    integer,
    PRIMARY KEY (external_id, ext_system_id)
);

-- Persons enrolled on a portal site.
CREATE TABLE IF NOT EXISTS portal_enrollments (
    person_id        varchar(36)  NOT NULL,
    site_id          varchar(100) NOT NULL,
    nx_practice_id   varchar(36),
    external_id      varchar(50),
    create_timestamp timestamp    NOT NULL,
    PRIMARY KEY (person_id, site_id)
);
