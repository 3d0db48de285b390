-- Letters (part 062): letter templates per practice; letter_object holds the serialized letter.
CREATE TABLE IF NOT EXISTS forms (
    practice_id        varchar(4)   NOT NULL,
    form_id            varchar(36)  NOT NULL,
    letter_type        varchar(20),
    class              char(1),
    version            varchar(20),
    name               varchar(40),
    description        varchar(40),
    letter_template    varchar(20),
    delete_ind         char(1),
    repos_type_default char(1),
    rtfdata            text,
    sqldata            text,
    letter_object      text,
    created_by         integer,
    create_timestamp   timestamp,
    modified_by        integer,
    modify_timestamp   timestamp,
    PRIMARY KEY (practice_id, form_id)
);
