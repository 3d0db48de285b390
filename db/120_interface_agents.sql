-- Interface engine agents (parts 203, 226 and the RosettaMgr library): each agent's option values
-- (configuration_options, one row per option under the agent's name), its interface id and agent
-- type (intrf_interface_ids) and its event subscriptions (intrf_subscriptions).
CREATE TABLE IF NOT EXISTS configuration_options (
    app_name       varchar(60)   NOT NULL,
    instance_name  varchar(100)  NOT NULL,
    key_name       varchar(100)  NOT NULL,
    option_value   varchar(2000),
    PRIMARY KEY (app_name, instance_name, key_name)
);
ALTER TABLE configuration_options ADD COLUMN IF NOT EXISTS created_by integer;
ALTER TABLE configuration_options ADD COLUMN IF NOT EXISTS modified_by integer;

CREATE TABLE IF NOT EXISTS intrf_interface_ids (
    interface_name varchar(100) PRIMARY KEY,
    agent_type     varchar(100)
);

CREATE TABLE IF NOT EXISTS intrf_subscriptions (
    agent_name  varchar(100) NOT NULL,
    event       varchar(100) NOT NULL,
    created_by  integer,
    modified_by integer
);
