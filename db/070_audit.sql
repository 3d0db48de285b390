-- Audit log (GalraNo.Audit.Client): one audit_event row per event written through AuditLog, with
-- the acting product, enterprise, practice and user, the person it concerns, its other values
-- ("Name: value" lines), and one audit_data_trail row per data trail item of the event.
CREATE TABLE IF NOT EXISTS audit_event (
    event_id      uuid          NOT NULL PRIMARY KEY,
    event_time    timestamp     NOT NULL,
    product_id    varchar(100),
    enterprise_id varchar(5),
    practice_id   varchar(4),
    user_id       integer,
    user_name     varchar(200),
    category      varchar(50)   NOT NULL,
    event_name    varchar(100)  NOT NULL,
    person_id     uuid,
    person_name   varchar(200),
    details       text
);
CREATE TABLE IF NOT EXISTS audit_data_trail (
    event_id    uuid     NOT NULL REFERENCES audit_event (event_id),
    seq_no      integer  NOT NULL,
    location    varchar(200),
    field       varchar(200),
    old_value   text,
    new_value   text,
    description text,
    PRIMARY KEY (event_id, seq_no)
);
