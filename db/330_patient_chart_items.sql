-- Portal items added to a patient's chart (011's PatientChart): each is an entry of an encounter; and the EMR location of a portal location.
ALTER TABLE nx_patient_encounter ADD COLUMN IF NOT EXISTS location_id varchar(36);
ALTER TABLE nx_patient_encounter ADD COLUMN IF NOT EXISTS locked_ind char(1) DEFAULT 'N';

CREATE TABLE IF NOT EXISTS nx_patient_chart_item (
    row_id           varchar(36)  NOT NULL PRIMARY KEY,
    delete_ind       char(1)      NOT NULL DEFAULT 'N',
    created_by       varchar(36),
    create_timestamp timestamp    DEFAULT now(),
    encounter_id     varchar(36),
    person_id        varchar(36),
    item_type        varchar(20),
    item_id          varchar(36),
    item_text        text
);

-- The EMR location a portal location stands for (011's LocationData).
ALTER TABLE nx_location ADD COLUMN IF NOT EXISTS location_id varchar(36);

-- How a renewal request is routed and where it stands (011's renewal inbox, archive and outbox).
ALTER TABLE nx_med_renewal ADD COLUMN IF NOT EXISTS delete_ind char(1) NOT NULL DEFAULT 'N';
ALTER TABLE nx_med_renewal ADD COLUMN IF NOT EXISTS create_timestamp timestamp DEFAULT now();
ALTER TABLE nx_med_renewal ADD COLUMN IF NOT EXISTS routing_sub_category_id varchar(36);
ALTER TABLE nx_med_renewal ADD COLUMN IF NOT EXISTS read_when timestamp;
ALTER TABLE nx_med_renewal ADD COLUMN IF NOT EXISTS response_date timestamp;
ALTER TABLE nx_med_renewal ADD COLUMN IF NOT EXISTS handled_when timestamp;

-- The chart document an image of the imaging system stands for (011's ICS image send and recall).
ALTER TABLE nx_ics_image ADD COLUMN IF NOT EXISTS document_id varchar(36);

-- Annotations drawn on an EHR image (011's ImageAnnotationData).
CREATE TABLE IF NOT EXISTS nx_emr_image_annotation (
    row_id           varchar(36)  NOT NULL PRIMARY KEY,
    image_id         varchar(36),
    annotation_xml   text,
    create_timestamp timestamp    DEFAULT now()
);

-- Where a template assignment stands and how it is routed (011's template work lists).
ALTER TABLE template_assignment ADD COLUMN IF NOT EXISTS current_state integer NOT NULL DEFAULT 0;
ALTER TABLE template_assignment ADD COLUMN IF NOT EXISTS routing_sub_category_id varchar(36);

-- The EHR's template catalogue as the portal's template screens read it (011's EMRTemplateCatalogue.cs).
CREATE TABLE IF NOT EXISTS emr_template (
    row_id                  varchar(36)  NOT NULL PRIMARY KEY,
    delete_ind              char(1)      NOT NULL DEFAULT 'N',
    name                    varchar(255),
    is_demographic_template char(1)      NOT NULL DEFAULT 'N',
    width                   integer,
    height                  integer,
    background_image        varchar(255)
);

CREATE TABLE IF NOT EXISTS emr_template_set (
    row_id     varchar(36)  NOT NULL PRIMARY KEY,
    delete_ind char(1)      NOT NULL DEFAULT 'N',
    name       varchar(255)
);

CREATE TABLE IF NOT EXISTS emr_template_set_member (
    template_set_id varchar(36) NOT NULL,
    template_id     varchar(36) NOT NULL
);

CREATE TABLE IF NOT EXISTS emr_template_field (
    row_id        varchar(36)  NOT NULL PRIMARY KEY,
    template_id   varchar(36)  NOT NULL,
    name          varchar(255),
    table_name    varchar(255),
    field_type    varchar(40),
    display_as    varchar(40),
    default_value varchar(255),
    picture       varchar(1000),
    x             integer,
    y             integer,
    width         integer,
    height        integer,
    tab_order     integer
);

-- The kind of message a category row stands for, and its description (011's routing screens).
ALTER TABLE message_category ADD COLUMN IF NOT EXISTS category_number integer;
ALTER TABLE message_category ADD COLUMN IF NOT EXISTS description varchar(255);

-- Whether a provider renders care and is enabled for the portal (011's provider lists).
ALTER TABLE nx_provider ADD COLUMN IF NOT EXISTS rendering_ind char(1) NOT NULL DEFAULT 'N';
ALTER TABLE nx_provider ADD COLUMN IF NOT EXISTS portal_enabled_ind char(1) NOT NULL DEFAULT 'N';

-- The order of a practice's portal features; the rows without a practice are the default features (011's practice screens).
ALTER TABLE brilelix_practice_web_settings ADD COLUMN IF NOT EXISTS order_id integer NOT NULL DEFAULT 0;

-- The message sub-category an online identity answers (011's template screens).
ALTER TABLE nx_online_profile ADD COLUMN IF NOT EXISTS msg_sub_category_id varchar(36);

-- A pharmacy's address and phones (011's renewal screens).
ALTER TABLE pharmacy_definition ADD COLUMN IF NOT EXISTS address_line1 varchar(255);
ALTER TABLE pharmacy_definition ADD COLUMN IF NOT EXISTS city varchar(100);
ALTER TABLE pharmacy_definition ADD COLUMN IF NOT EXISTS state varchar(40);
ALTER TABLE pharmacy_definition ADD COLUMN IF NOT EXISTS zip varchar(20);
ALTER TABLE pharmacy_definition ADD COLUMN IF NOT EXISTS phone varchar(40);
ALTER TABLE pharmacy_definition ADD COLUMN IF NOT EXISTS alternate_phone varchar(40);

-- A user's saved values under a key for a practice of an enterprise (GalraNo.NextMD UserPreference; 011's text editor keeps its layout there).
CREATE TABLE IF NOT EXISTS nx_user_preference (
    row_id           varchar(36)  NOT NULL PRIMARY KEY,
    nx_practice_id   varchar(36),
    nx_enterprise_id varchar(36),
    user_id          varchar(36),
    pref_key         varchar(255),
    pref_value       text,
    delete_ind       char(1)      NOT NULL DEFAULT 'N',
    created_by       varchar(36),
    create_timestamp timestamp    DEFAULT now()
);
