-- user_pref: per-user preference items (read and written through GalraNo.Data by the fax dialogs and the client tests).
CREATE TABLE IF NOT EXISTS user_pref (
    enterprise_id varchar(5)    NOT NULL,
    practice_id   varchar(4)    NOT NULL,
    user_id       integer       NOT NULL,
    item_name     varchar(100)  NOT NULL,
    item_value    varchar(2000),
    PRIMARY KEY (enterprise_id, practice_id, user_id, item_name)
);
