-- Licences and their counted IDs, as ZENREROLicense (141) reads them: license_mstr (one stored licence per
-- product code), license_detail (IDs recorded against a product's limit), active_stations (who signed on to
-- a product, counted over the last day). Not reached yet: NGEPMCDB (170)
-- opens no connection on this machine (see the issue note).
CREATE TABLE IF NOT EXISTS license_mstr (
    product_id        varchar(10)   NOT NULL PRIMARY KEY,
    license_key       varchar(4000) NOT NULL,
    created_by        varchar(30),
    modified_by       varchar(30),
    create_timestamp  timestamp     NOT NULL DEFAULT localtimestamp,
    modify_timestamp  timestamp     NOT NULL DEFAULT localtimestamp
);

CREATE TABLE IF NOT EXISTS license_detail (
    product_id  integer      NOT NULL,
    limit_id    integer      NOT NULL,
    detail_id   varchar(60)  NOT NULL,
    PRIMARY KEY (product_id, limit_id, detail_id)
);

CREATE TABLE IF NOT EXISTS active_stations (
    station_id        varchar(60)  NOT NULL,
    user_id           integer      NOT NULL,
    product_id        integer      NOT NULL,
    create_timestamp  timestamp    NOT NULL DEFAULT localtimestamp
);
