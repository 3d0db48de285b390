-- A practice's message routing setup as the routing screens save it and SYNC_ROUT
-- carries it (MsgRoutingExport): the sub-categories of a message category, the online identities under them
-- (nx_online_profile, db/260 and 330) and each identity's routing list with its members (EMR users and groups).

CREATE TABLE IF NOT EXISTS nx_msg_sub_category (
    row_id           varchar(36)  NOT NULL PRIMARY KEY,
    nx_practice_id   varchar(36),
    message_category int,
    name             varchar(255),
    description      varchar(255),
    delete_ind       char(1)      NOT NULL DEFAULT 'N',
    created_by       varchar(36),
    create_timestamp timestamp    DEFAULT now(),
    modified_by      varchar(36),
    modify_timestamp timestamp    DEFAULT now()
);

CREATE TABLE IF NOT EXISTS nx_routing_list (
    row_id             varchar(36)  NOT NULL PRIMARY KEY,
    name               varchar(255),
    nx_practice_id     varchar(36),
    online_identity_id varchar(36),
    message_category   int          NOT NULL DEFAULT 0,
    delete_ind         char(1)      NOT NULL DEFAULT 'N',
    created_by         varchar(36),
    create_timestamp   timestamp    DEFAULT now(),
    modified_by        varchar(36),
    modify_timestamp   timestamp    DEFAULT now()
);

CREATE TABLE IF NOT EXISTS nx_routing_list_member (
    routing_list_id  varchar(36)  NOT NULL,
    principal_id     varchar(36)  NOT NULL,
    principal_type   int,
    principal_name   varchar(255)
);
