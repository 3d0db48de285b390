-- Report snapshots (part 004): a saved report result, serialized, with its name and who saved it.
CREATE TABLE IF NOT EXISTS report_snapshots (
    report_id          uuid         NOT NULL PRIMARY KEY,
    report_name        varchar(100),
    report_description varchar(255),
    enterprise_id      varchar(5),
    practice_id        varchar(4),
    report_object      text,
    created_by         integer,
    create_timestamp   timestamp    DEFAULT now(),
    modified_by        integer,
    modify_timestamp   timestamp    DEFAULT now()
);
