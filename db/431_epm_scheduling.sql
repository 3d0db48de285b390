-- EPM scheduling (137 SchedulingMisc): the appointment's columns that its cancel, confirm and delete read and write,
-- its resources (appointment_members in the EPM's form) and the procedure that frees an appointment's slot.
ALTER TABLE appointments ADD COLUMN IF NOT EXISTS begintime varchar(4);
ALTER TABLE appointments ADD COLUMN IF NOT EXISTS endtime varchar(4);
ALTER TABLE appointments ADD COLUMN IF NOT EXISTS event_id uuid;
ALTER TABLE appointments ADD COLUMN IF NOT EXISTS location_id uuid;
ALTER TABLE appointments ADD COLUMN IF NOT EXISTS enc_id uuid;
ALTER TABLE appointments ADD COLUMN IF NOT EXISTS appt_link_ind char(1);
ALTER TABLE appointments ADD COLUMN IF NOT EXISTS appt_link_id uuid;
ALTER TABLE appointments ADD COLUMN IF NOT EXISTS appt_kept_ind char(1);
ALTER TABLE appointments ADD COLUMN IF NOT EXISTS cancel_ind char(1);
ALTER TABLE appointments ADD COLUMN IF NOT EXISTS cancel_reason varchar(255);
ALTER TABLE appointments ADD COLUMN IF NOT EXISTS confirm_ind char(1);
ALTER TABLE appointments ADD COLUMN IF NOT EXISTS created_by integer;
ALTER TABLE appointments ADD COLUMN IF NOT EXISTS create_timestamp timestamp DEFAULT now();
ALTER TABLE appointments ADD COLUMN IF NOT EXISTS modified_by integer;
ALTER TABLE appointments ADD COLUMN IF NOT EXISTS modify_timestamp timestamp DEFAULT now();
ALTER TABLE appointments ADD COLUMN IF NOT EXISTS row_timestamp timestamp DEFAULT now();
ALTER TABLE appointment_members ADD COLUMN IF NOT EXISTS practice_id varchar(4);
ALTER TABLE appointment_members ADD COLUMN IF NOT EXISTS appt_id uuid;
ALTER TABLE appointment_members ADD COLUMN IF NOT EXISTS appt_date timestamp;
ALTER TABLE appointment_members ADD COLUMN IF NOT EXISTS resource_id uuid;
ALTER TABLE appointment_members ADD COLUMN IF NOT EXISTS row_timestamp timestamp DEFAULT now();
ALTER TABLE location_mstr ADD COLUMN IF NOT EXISTS row_timestamp timestamp DEFAULT now();

-- An appointment's slot (appointment_slots, open while it holds no appointment) freed when the appointment is
-- cancelled or deleted (pi_action 'FREE').
CREATE OR REPLACE FUNCTION ng_update_slot_from_appt(pi_practice_id varchar, pi_appt_id varchar, pi_action varchar) RETURNS void AS $$
BEGIN
    IF pi_action = 'FREE' THEN
        UPDATE appointment_slots SET appt_id = NULL WHERE appt_id = pi_appt_id;
    END IF;
END
$$ LANGUAGE plpgsql;
