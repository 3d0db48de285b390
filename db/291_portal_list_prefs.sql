-- A user's layout of a list control or form of the portal screens (011's UserListColumnPrefs):
-- one row per user, screen and control.

CREATE TABLE IF NOT EXISTS nx_user_list_column_prefs (
    row_id           varchar(36)  NOT NULL PRIMARY KEY,
    user_id          int          NOT NULL,
    screen_name      varchar(255) NOT NULL,
    control_name     varchar(255) NOT NULL,
    column_order     text,
    column_widths    text,
    sort_column      varchar(16),
    form_height      varchar(16),
    form_left        varchar(16),
    form_top         varchar(16),
    form_width       varchar(16),
    delete_ind       char(1)      NOT NULL DEFAULT 'N',
    created_by       varchar(36),
    create_timestamp timestamp    DEFAULT now(),
    modified_by      varchar(36),
    modify_timestamp timestamp    DEFAULT now()
);
