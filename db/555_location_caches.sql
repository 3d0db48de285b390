-- 267's scheduling location caches (entries 17 and 25) select these location_mstr columns and keep the
-- locations whose location_schedulable_ind is 'Y'.
ALTER TABLE location_mstr ADD COLUMN IF NOT EXISTS country_id uuid;
ALTER TABLE location_mstr ADD COLUMN IF NOT EXISTS phone varchar(10);
ALTER TABLE location_mstr ADD COLUMN IF NOT EXISTS ud_directions varchar(255);
ALTER TABLE location_mstr ADD COLUMN IF NOT EXISTS search_ahead_ind char(1);
ALTER TABLE location_mstr ADD COLUMN IF NOT EXISTS location_schedulable_ind char(1);
