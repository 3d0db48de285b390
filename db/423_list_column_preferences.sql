-- A user's column layout and sort of an EPM list (003's MITAREXListBox: SaveColumnOrder, CustomReorderColumns,
-- SaveRowSortOrder, GetRowSortOrder), one row per product, user, screen and list; 024's SaveFormLocation and
-- LoadFormLocation keep a window's place in the same rows.
CREATE TABLE IF NOT EXISTS user_listcolumn_preferences (
    product_id           varchar(10),
    user_id              integer,
    screen_name          varchar(100),
    control_name         varchar(100),
    column_order         varchar(1000),
    column_widths        varchar(1000),
    default_sort_column  integer,
    sort_desc_order      integer,
    form_left            integer,
    form_top             integer,
    form_width           integer,
    form_height          integer,
    create_timestamp     timestamp,
    created_by           integer,
    modify_timestamp     timestamp,
    modified_by          integer
);
