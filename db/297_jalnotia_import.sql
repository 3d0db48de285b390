-- JALNOTIA plug-ins (228): an imported evaluation request takes its portal practice from the location it
-- names (GaldaRelLocation.NxPracticeID).
ALTER TABLE nx_location ADD COLUMN IF NOT EXISTS nx_practice_id varchar(36);
