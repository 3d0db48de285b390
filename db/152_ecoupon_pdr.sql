-- E-coupon queue and PDR drug-information lookups (088): the queue table that ECouponDataAccess reads and writes
-- (status P pending, S answered), and the provider, practice and location columns that the requests send.
CREATE TABLE IF NOT EXISTS ecoupon_msg_export (
    message_id       uuid PRIMARY KEY,
    message_type     varchar(30) NOT NULL,
    request          text,
    response         text,
    status           char(1),
    coupon_source    varchar(30),
    created_by       integer,
    create_timestamp timestamp,
    modified_by      integer,
    modify_timestamp timestamp
);
ALTER TABLE provider_mstr ADD COLUMN IF NOT EXISTS national_provider_id varchar(10);
ALTER TABLE provider_mstr ADD COLUMN IF NOT EXISTS taxonomy_code varchar(10);
ALTER TABLE provider_mstr ADD COLUMN IF NOT EXISTS address_line_1 varchar(55);
ALTER TABLE provider_mstr ADD COLUMN IF NOT EXISTS city varchar(35);
ALTER TABLE provider_mstr ADD COLUMN IF NOT EXISTS state varchar(3);
ALTER TABLE provider_mstr ADD COLUMN IF NOT EXISTS zip varchar(9);
ALTER TABLE practice ADD COLUMN IF NOT EXISTS address_line_1 varchar(55);
ALTER TABLE practice ADD COLUMN IF NOT EXISTS city varchar(35);
ALTER TABLE practice ADD COLUMN IF NOT EXISTS state varchar(3);
ALTER TABLE practice ADD COLUMN IF NOT EXISTS zip varchar(9);
ALTER TABLE location_mstr ADD COLUMN IF NOT EXISTS address_line_1 varchar(55);
ALTER TABLE location_mstr ADD COLUMN IF NOT EXISTS city varchar(35);
ALTER TABLE location_mstr ADD COLUMN IF NOT EXISTS state varchar(3);
ALTER TABLE location_mstr ADD COLUMN IF NOT EXISTS zip varchar(9);
