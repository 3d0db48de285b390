-- Patient-portal framework (095 queue processors, 259 settings repository, the GalraNo.NextMD* libraries).
-- configuration_options (the processors' stored options and the sites' contact details) is made by
-- 120_interface_agents.sql.

-- The schema version of a client or portal server database (ClientDatabaseConnection.Version).
CREATE TABLE IF NOT EXISTS nextmd_db_version (
    version_number varchar(30) NOT NULL
);

-- The database message queues (MessageQueueEngine): one row a queued message, by queue name.
CREATE TABLE IF NOT EXISTS message_queue (
    row_id           varchar(36)  NOT NULL PRIMARY KEY,
    queue_name       varchar(40)  NOT NULL,
    message_type     varchar(100) NOT NULL,
    nx_practice_id   varchar(36),
    message_xml      text         NOT NULL,
    process_attempts integer      NOT NULL DEFAULT 0,
    create_timestamp timestamp    NOT NULL
);

-- The settings repository (QueueProcessorConfigManager): each site's queue processor settings.
CREATE TABLE IF NOT EXISTS zendavo_config_settings (
    app_name           varchar(100) NOT NULL,
    instance_name      varchar(100) NOT NULL,
    certificate_number varchar(100) NOT NULL,
    database_name      varchar(100) NOT NULL,
    server_name        varchar(100) NOT NULL,
    server_ip_address  varchar(60),
    key_name           varchar(100) NOT NULL,
    option_value       varchar(2000),
    created_by         varchar(36),
    modified_by        varchar(36),
    PRIMARY KEY (app_name, instance_name, certificate_number, database_name, server_name, key_name)
);
