-- The EHR patient banner (009): the person's demographics and contact details, parents and guardians, the
-- guarantor, the practice's banner settings and alert managers, and the vital signs it shows.
ALTER TABLE person ADD COLUMN IF NOT EXISTS nickname varchar(60);
ALTER TABLE person ADD COLUMN IF NOT EXISTS language varchar(60);
ALTER TABLE person ADD COLUMN IF NOT EXISTS expired_ind char(1);
ALTER TABLE person ADD COLUMN IF NOT EXISTS alt_phone varchar(10);
ALTER TABLE person ADD COLUMN IF NOT EXISTS sec_home_phone varchar(10);
ALTER TABLE person ADD COLUMN IF NOT EXISTS cell_phone varchar(10);
ALTER TABLE person ADD COLUMN IF NOT EXISTS contact_sequence varchar(10);
ALTER TABLE person ADD COLUMN IF NOT EXISTS image_id varchar(36);
ALTER TABLE person ADD COLUMN IF NOT EXISTS primarycare_prov_id varchar(36);
ALTER TABLE person ADD COLUMN IF NOT EXISTS modify_timestamp timestamp;
ALTER TABLE person ADD COLUMN IF NOT EXISTS modify_timestamp_tz integer;

ALTER TABLE patient ADD COLUMN IF NOT EXISTS guar_id varchar(36);

CREATE TABLE IF NOT EXISTS person_relationship (
    person_id          varchar(36)  NOT NULL,
    related_person_id  varchar(36)  NOT NULL,
    relation_code      varchar(10),
    delete_ind         char(1)      NOT NULL DEFAULT 'N',
    modified_by        integer,
    modify_timestamp   timestamp,
    row_timestamp      timestamp    DEFAULT now()
);

CREATE TABLE IF NOT EXISTS person_support_role (
    person_id      varchar(36)  NOT NULL,
    last_name      varchar(60),
    first_name     varchar(60),
    middle_name    varchar(60),
    relation_code  varchar(10),
    delete_ind     char(1)      NOT NULL DEFAULT 'N'
);

CREATE TABLE IF NOT EXISTS patient_info_bar_settings (
    practice_id                  varchar(4)   NOT NULL PRIMARY KEY,
    enable_info_bar_ind          char(1),
    show_mrn_ind                 char(1),
    show_insurance_ind           char(1),
    show_nickname_ind            char(1),
    show_parent_guard_ind        char(1),
    show_pref_lang_ind           char(1),
    show_nextmd_ind              char(1),
    show_enterprise_chart_ind    char(1),
    show_epm_alerts_ind          char(1),
    popup_template1_lname        varchar(100),
    popup_template1_sname        varchar(100),
    popup_template2_lname        varchar(100),
    popup_template2_sname        varchar(100),
    popup_template3_lname        varchar(100),
    popup_template3_sname        varchar(100),
    template_field1_table_name   varchar(100),
    template_field1_field_lname  varchar(100),
    template_field1_field_sname  varchar(100),
    template_field2_table_name   varchar(100),
    template_field2_field_lname  varchar(100),
    template_field2_field_sname  varchar(100),
    template_field3_table_name   varchar(100),
    template_field3_field_lname  varchar(100),
    template_field3_field_sname  varchar(100),
    created_by                   integer,
    modified_by                  integer,
    create_timestamp             timestamp,
    modify_timestamp             timestamp
);

ALTER TABLE sys_info ADD COLUMN IF NOT EXISTS enable_alerts_ind char(1);

CREATE TABLE IF NOT EXISTS alert_managers (
    practice_id  varchar(4)  NOT NULL,
    user_id      integer     NOT NULL,
    PRIMARY KEY (practice_id, user_id)
);

CREATE TABLE IF NOT EXISTS vital_signs_ (
    enterprise_id          varchar(5)   NOT NULL,
    practice_id            varchar(4)   NOT NULL,
    person_id              uuid         NOT NULL,
    enc_id                 uuid,
    seq_no                 uuid,
    vitalsignsdate         varchar(8),
    height_cm              numeric(8,2),
    height_in              numeric(8,2),
    weight_kg              numeric(8,2),
    weight_lb              numeric(8,2),
    height_percent         numeric(6,2),
    weight_percent         numeric(6,2),
    head_circumference_cm  numeric(8,2),
    head_circumference_in  numeric(8,2),
    hc_percent             numeric(6,2),
    temp_deg_f             numeric(6,2),
    bmi_calc               numeric(6,2),
    bmi_percent            numeric(6,2),
    pulse_rate             integer,
    respiration_rate       integer,
    bp_systolic            integer,
    bp_diastolic           integer,
    painscore              varchar(10),
    painscore_loinc        varchar(20),
    created_by             integer,
    modified_by            integer,
    create_timestamp       timestamp,
    modify_timestamp       timestamp
);
