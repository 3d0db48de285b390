-- The workstation id of a sign-on (232 AALayer.GetStationID, 110 ZENREROUserAccessToken.GetStationID): one id for
-- each machine and Windows session (its id and name), made the first time that station asks and given back after.
CREATE TABLE IF NOT EXISTS station_mstr (
    station_id        varchar(60)  NOT NULL PRIMARY KEY,
    machine_name      varchar(60)  NOT NULL,
    session_id        varchar(10)  NOT NULL,
    session_name      varchar(60)  NOT NULL,
    os_version_major  integer,
    create_timestamp  timestamp    NOT NULL DEFAULT localtimestamp,
    UNIQUE (machine_name, session_id, session_name)
);

CREATE OR REPLACE FUNCTION ng_get_station_id(pi_machinename varchar, pi_sessionid varchar, pi_sessionname varchar,
                                             pi_osversionmajor integer)
RETURNS varchar LANGUAGE plpgsql AS $$
DECLARE
    v_station_id varchar(60);
BEGIN
    INSERT INTO station_mstr (station_id, machine_name, session_id, session_name, os_version_major)
    VALUES (upper(gen_random_uuid()::text), pi_machinename, pi_sessionid, coalesce(pi_sessionname, ''), pi_osversionmajor)
    ON CONFLICT (machine_name, session_id, session_name) DO NOTHING;
    SELECT station_id INTO v_station_id FROM station_mstr
     WHERE machine_name = pi_machinename AND session_id = pi_sessionid AND session_name = coalesce(pi_sessionname, '');
    RETURN v_station_id;
END
$$;
