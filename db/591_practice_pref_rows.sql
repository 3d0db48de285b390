-- Each practice's preference rows, as a new practice has them: the practice preferences screen (200 frmPracticePrefs)
-- loads its pages from them (practice_misc, practice_defaults, practice_forms, practice_ud, practice_tasks,
-- practice_alerts, practice_budget, practice_as) and 267's caches read them. A practice without them gets them here,
-- with the columns' defaults.
INSERT INTO practice_misc (practice_id)
SELECT p.practice_id FROM practice p WHERE NOT EXISTS (SELECT 1 FROM practice_misc t WHERE t.practice_id = p.practice_id);
INSERT INTO practice_defaults (practice_id)
SELECT p.practice_id FROM practice p WHERE NOT EXISTS (SELECT 1 FROM practice_defaults t WHERE t.practice_id = p.practice_id);
INSERT INTO practice_forms (practice_id)
SELECT p.practice_id FROM practice p WHERE NOT EXISTS (SELECT 1 FROM practice_forms t WHERE t.practice_id = p.practice_id);
INSERT INTO practice_ud (practice_id)
SELECT p.practice_id FROM practice p WHERE NOT EXISTS (SELECT 1 FROM practice_ud t WHERE t.practice_id = p.practice_id);
INSERT INTO practice_tasks (practice_id)
SELECT p.practice_id FROM practice p WHERE NOT EXISTS (SELECT 1 FROM practice_tasks t WHERE t.practice_id = p.practice_id);
INSERT INTO practice_alerts (practice_id)
SELECT p.practice_id FROM practice p WHERE NOT EXISTS (SELECT 1 FROM practice_alerts t WHERE t.practice_id = p.practice_id);
INSERT INTO practice_budget (practice_id)
SELECT p.practice_id FROM practice p WHERE NOT EXISTS (SELECT 1 FROM practice_budget t WHERE t.practice_id = p.practice_id);
INSERT INTO practice_as (row_id, practice_id)
SELECT upper(gen_random_uuid()::text), p.practice_id FROM practice p
WHERE NOT EXISTS (SELECT 1 FROM practice_as t WHERE t.practice_id = p.practice_id);
