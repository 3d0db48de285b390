-- E-prescribing site settings of the confirmation program (089): one value per config_id
-- (SITE_ID, SITE_NAME, ZENDAVO_SERVER, SERVICE_PROXY_ADDRESS, WEB_SERVICE_TIMEOUT).
-- getdate: the SQL Server function its insert calls.
CREATE OR REPLACE FUNCTION getdate() RETURNS timestamp LANGUAGE sql STABLE AS 'SELECT localtimestamp';
CREATE TABLE IF NOT EXISTS surescripts_config (
    config_id        varchar(50) NOT NULL PRIMARY KEY,
    config_value     varchar(255),
    created_by       integer,
    create_timestamp timestamp,
    modified_by      integer,
    modify_timestamp timestamp
);
