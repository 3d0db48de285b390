-- 001 (the Rosetta interface agents of the portal framework): the portal's practices, each practice's
-- portal practice id, which the PHR agents follow to the external system their documents name
-- (configuration_options 'PHR External Sys' of that instance, then external_system).
CREATE TABLE IF NOT EXISTS brilelix_practices (
    practice_id     varchar(4)  PRIMARY KEY,
    nx_practice_id  varchar(36)
);
