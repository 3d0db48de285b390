-- Reports: the practice preferences that the report listings (129) and the report designer (010) read.

-- The practice-name header line (key 1984, practice_misc report_practice_title_show): the listings hand its value
-- to the header's practice-name switch, a Boolean, so it is a flag (off unless set); db/411 makes it text.
DO $$
BEGIN
    IF (SELECT data_type FROM information_schema.columns
        WHERE table_name = 'practice_misc' AND column_name = 'report_practice_title_show') <> 'boolean' THEN
        ALTER TABLE practice_misc ALTER COLUMN report_practice_title_show TYPE boolean
            USING (coalesce(report_practice_title_show, '') IN ('Y', '1', 'True', 'true'));
    END IF;
END $$;
ALTER TABLE practice_misc ALTER COLUMN report_practice_title_show SET DEFAULT false;
UPDATE practice_misc SET report_practice_title_show = false WHERE report_practice_title_show IS NULL;
ALTER TABLE practice_misc ALTER COLUMN report_practice_title_show SET NOT NULL;
