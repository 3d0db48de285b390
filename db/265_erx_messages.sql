-- E-prescribing (SureScripts) message tables of the queue processors (078) and the message library
-- (GalraNo.Erx): the message history (one row a message sent or received, with its answer), the
-- imported messages, the prescribers and pharmacies a message names, and the procedures they call.
CREATE TABLE IF NOT EXISTS erx_message_history (
    message_id              varchar(40) NOT NULL,
    erx_type                varchar(20),
    enrollment_type         varchar(30),
    message_type            varchar(60),
    request_message         text,
    response_message        text,
    response_type           varchar(60),
    pharmacy_id             varchar(40),
    provider_id             varchar(40),
    person_id               varchar(40),
    medication_id           varchar(40),
    enterprise_id           varchar(10),
    practice_id             varchar(10),
    prescriber_id           integer,
    free_standing_error_ind char(1),
    created_by              varchar(20),
    create_timestamp        timestamp,
    modified_by             varchar(20),
    modify_timestamp        timestamp
);

CREATE TABLE IF NOT EXISTS surescripts_msg_import (
    message_id         varchar(40) NOT NULL,
    message_type       varchar(60),
    message            text,
    related_message_id varchar(40),
    create_timestamp   timestamp
);

CREATE TABLE IF NOT EXISTS surescripts_msg_export (
    message_id       varchar(40) NOT NULL,
    message_type     varchar(60),
    message          text,
    status           varchar(2),
    created_by       varchar(20),
    create_timestamp timestamp
);

CREATE TABLE IF NOT EXISTS erx_provider_mstr (
    provider_id   varchar(40) NOT NULL,
    enterprise_id varchar(10),
    practice_id   varchar(10),
    spi_nbr       varchar(40),
    epi           varchar(40),
    dea_nbr       varchar(20),
    enroll_date   timestamp,
    unenroll_date timestamp
);

CREATE TABLE IF NOT EXISTS erx_pharmacy_mstr (
    pharmacy_id varchar(40) NOT NULL,
    ncpdp_id    varchar(20),
    name        varchar(100),
    fax         varchar(40)
);

CREATE TABLE IF NOT EXISTS erx_medication_mstr (
    ndc_id      varchar(20) NOT NULL,
    description varchar(255)
);

-- A message downloaded by the import processor, kept as received.
CREATE OR REPLACE FUNCTION ng_ss_insert_message(p_message_id varchar, p_message_type varchar, p_message text, p_related_message_id varchar)
RETURNS void LANGUAGE sql AS
'INSERT INTO surescripts_msg_import (message_id, message_type, message, related_message_id, create_timestamp) VALUES ($1, $2, $3, $4, localtimestamp)';

-- The user the e-prescribing processors act as: the lowest user id of the e-prescribing users, -100
-- (no user, as the processors read it) where there is none.
CREATE TABLE IF NOT EXISTS erx_user (
    user_id integer NOT NULL
);
CREATE OR REPLACE FUNCTION ng_erx_get_user(OUT po_user_id integer) LANGUAGE sql AS
'SELECT COALESCE(MIN(user_id), -100) FROM erx_user';

-- The export processor's queue: messages waiting to be sent (status P), sent (S), refused by the network
-- (E, sent again by the retry pass) or failed for good (F), with the network's answer.
ALTER TABLE surescripts_msg_export ADD COLUMN IF NOT EXISTS response_status varchar(10);
ALTER TABLE surescripts_msg_export ADD COLUMN IF NOT EXISTS response_text text;
ALTER TABLE surescripts_msg_export ADD COLUMN IF NOT EXISTS description varchar(255);
ALTER TABLE surescripts_msg_export ADD COLUMN IF NOT EXISTS description_code varchar(10);
ALTER TABLE surescripts_msg_export ADD COLUMN IF NOT EXISTS return_data text;

CREATE OR REPLACE FUNCTION ng_ss_get_export_msg()
RETURNS TABLE (message_id varchar, message_type varchar, message text) LANGUAGE sql AS
'SELECT message_id, message_type, message FROM surescripts_msg_export WHERE status = ''P'' ORDER BY create_timestamp';

CREATE OR REPLACE FUNCTION ng_ss_get_retry_msg()
RETURNS TABLE (message_id varchar, message_type varchar, message text) LANGUAGE sql AS
'SELECT message_id, message_type, message FROM surescripts_msg_export WHERE status = ''E'' ORDER BY create_timestamp';

CREATE OR REPLACE FUNCTION ng_ss_update_status(p_message_id varchar, p_status varchar, p_response_text text)
RETURNS void LANGUAGE sql AS
'UPDATE surescripts_msg_export SET status = $2, response_text = $3 WHERE message_id = $1';

CREATE OR REPLACE FUNCTION ng_ss_insert_response(p_message_id varchar, p_response_status varchar, p_response_text text,
    p_description varchar, p_description_code varchar, p_return_data text)
RETURNS void LANGUAGE sql AS
'UPDATE surescripts_msg_export SET response_status = $2, response_text = $3, description = $4, description_code = $5, return_data = $6 WHERE message_id = $1';

CREATE OR REPLACE FUNCTION ng_ss_fail_message(p_message_id varchar)
RETURNS void LANGUAGE sql AS
'UPDATE surescripts_msg_export SET status = ''F'' WHERE message_id = $1';
