-- Credentials (tokens) linked to users, 042 DatabaseHelper: credential_id encrypted per user, token_sn in plain text,
-- credential_type the number of CredentialTypeEnum.
CREATE TABLE IF NOT EXISTS user_credential (
    user_id           integer      NOT NULL,
    credential_id     varchar(255) NOT NULL,
    token_sn          varchar(100),
    credential_type   integer      NOT NULL,
    create_timestamp  timestamp,
    modify_timestamp  timestamp,
    created_by        integer,
    modified_by       integer
);
