-- The EPM's significant events (143), as the login logs them: which events a practice records
-- (sig_events_admin), the events (sig_events, made by 243_emr_allergy_diagnosis.sql; the EPM's four source
-- ids added here) and the procedure that records one (ng_add_sig_events, in the EPM's form: pi_ arguments,
-- four source ids, a result code and message). A source id of one character or none is no id (143 reads
-- such an id as a null column).
CREATE TABLE IF NOT EXISTS sig_events_admin (
    practice_id  varchar(4),
    sig_id       varchar(10),
    active_ind   char(1)
);

ALTER TABLE sig_events ADD COLUMN IF NOT EXISTS sig_event_id varchar(36);
ALTER TABLE sig_events ADD COLUMN IF NOT EXISTS source1_id varchar(36);
ALTER TABLE sig_events ADD COLUMN IF NOT EXISTS source4_id varchar(36);
ALTER TABLE sig_events ADD COLUMN IF NOT EXISTS create_timestamp_tz integer;
ALTER TABLE sig_events ADD COLUMN IF NOT EXISTS row_timestamp timestamp DEFAULT now();
-- What the significant events reports (082, 022) read: the kind of source and the last change.
ALTER TABLE sig_events ADD COLUMN IF NOT EXISTS event_source_type integer;
ALTER TABLE sig_events ADD COLUMN IF NOT EXISTS modified_by integer;
ALTER TABLE sig_events ADD COLUMN IF NOT EXISTS modify_timestamp timestamp;
ALTER TABLE sig_events ADD COLUMN IF NOT EXISTS modify_timestamp_tz integer;

CREATE OR REPLACE FUNCTION ng_add_sig_events(pi_practice_id varchar, pi_enterprise_id varchar, pi_sig_event_id varchar,
    pi_source1_id varchar, pi_source2_id varchar, pi_source3_id varchar, pi_source4_id varchar, pi_event_source_type integer,
    pi_sig_id integer, pi_sig_msg varchar, pi_pre_mod varchar, pi_post_mod varchar, pi_user_id integer, pi_group_id varchar,
    pi_check_sig_admin_ind varchar, pi_create_timestamp_tz integer,
    OUT po_result_code integer, OUT po_result_message varchar) AS $$
BEGIN
    po_result_code := 0;
    po_result_message := '';
    IF pi_check_sig_admin_ind = 'Y' AND EXISTS (SELECT 1 FROM sig_events_admin a WHERE a.practice_id IN (pi_practice_id, '#EN', '#SY')
            AND a.sig_id = pi_sig_id::varchar AND a.active_ind = 'N') THEN
        RETURN;
    END IF;
    INSERT INTO sig_events (sig_event_id, practice_id, enterprise_id, source1_id, source2_id, source3_id, source4_id, event_source_type, sig_id,
        sig_msg, pre_mod, post_mod, created_by, group_id, create_timestamp, create_timestamp_tz)
    VALUES (pi_sig_event_id, pi_practice_id, pi_enterprise_id, CASE WHEN length(pi_source1_id) > 1 THEN pi_source1_id END,
        CASE WHEN length(pi_source2_id) > 1 THEN pi_source2_id END, CASE WHEN length(pi_source3_id) > 1 THEN pi_source3_id END,
        CASE WHEN length(pi_source4_id) > 1 THEN pi_source4_id END, pi_event_source_type, pi_sig_id, pi_sig_msg, pi_pre_mod,
        pi_post_mod, pi_user_id, pi_group_id, getdate(), pi_create_timestamp_tz);
END
$$ LANGUAGE plpgsql;
