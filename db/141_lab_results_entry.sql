-- 155 (lab results entry): the lab orders FindOrder searches, the patient columns it shows, and the preference
-- tables UserPreferences reads.
CREATE TABLE IF NOT EXISTS lab_nor (
    order_num           uuid PRIMARY KEY,
    enterprise_id       varchar(5)  NOT NULL,
    practice_id         varchar(4)  NOT NULL,
    ufo_num             varchar(30),
    lab_id              integer,
    person_id           varchar(36),
    ordering_provider   uuid,
    enc_id              uuid,
    enc_timestamp       timestamp,
    enc_timestamp_tz    smallint,
    test_desc           varchar(100),
    test_location       varchar(100),
    test_status         varchar(30),
    ngn_status          varchar(30),
    spec_action_code    varchar(10),
    clinical_info       varchar(255),
    order_control       varchar(10) NOT NULL DEFAULT 'NW',
    delete_ind          char(1)     DEFAULT 'N',
    created_by          integer,
    create_timestamp    timestamp   NOT NULL DEFAULT now(),
    create_timestamp_tz smallint
);

ALTER TABLE person ADD COLUMN IF NOT EXISTS last_name     varchar(60);
ALTER TABLE person ADD COLUMN IF NOT EXISTS first_name    varchar(60);
ALTER TABLE person ADD COLUMN IF NOT EXISTS middle_name   varchar(60);
ALTER TABLE person ADD COLUMN IF NOT EXISTS ssn           varchar(9);
ALTER TABLE person ADD COLUMN IF NOT EXISTS date_of_birth varchar(8);
ALTER TABLE person ADD COLUMN IF NOT EXISTS home_phone    varchar(10);
ALTER TABLE person ADD COLUMN IF NOT EXISTS sex           char(1);

CREATE TABLE IF NOT EXISTS general_defaults (
    user_id        integer NOT NULL PRIMARY KEY,
    patient_search varchar(10)
);

CREATE TABLE IF NOT EXISTS todo_categ_list (
    categ_id   uuid         NOT NULL PRIMARY KEY,
    categ_name varchar(100) NOT NULL
);

CREATE TABLE IF NOT EXISTS preference_groups (
    group_id   integer NOT NULL PRIMARY KEY,
    group_name varchar(100)
);

CREATE TABLE IF NOT EXISTS preferences (
    preference_id   integer      NOT NULL PRIMARY KEY,
    preference_name varchar(100) NOT NULL,
    group_id        integer      NOT NULL,
    preference_type integer      NOT NULL
);

CREATE TABLE IF NOT EXISTS preference_list (
    user_id          integer NOT NULL,
    preference_id    integer NOT NULL,
    preference_value varchar(255),
    PRIMARY KEY (user_id, preference_id)
);
