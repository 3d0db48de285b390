-- Columns that the T-SQL statements read and the earlier files lack: 258's rescheduled appointments (an
-- appointment's first appointment and whether it was rescheduled).
ALTER TABLE appointments ADD COLUMN IF NOT EXISTS orig_appt_id uuid;
ALTER TABLE appointments ADD COLUMN IF NOT EXISTS resched_ind char(1);
