-- Person lookup (094) and external MPI (005): the tables and columns that their screens read and write, in their
-- plainest form.
CREATE TABLE IF NOT EXISTS practice_assoc_xref (
    practice_id     varchar(4),
    association_id  varchar(36)
);
ALTER TABLE sys_info ADD COLUMN IF NOT EXISTS scoping_level integer;
ALTER TABLE sys_info ADD COLUMN IF NOT EXISTS secure_lookup_ind char(1);
ALTER TABLE sys_info ADD COLUMN IF NOT EXISTS row_timestamp timestamp DEFAULT now();
ALTER TABLE person ADD COLUMN IF NOT EXISTS mothers_maiden_name varchar(60);
ALTER TABLE person ADD COLUMN IF NOT EXISTS prior_last_name varchar(60);
ALTER TABLE person ADD COLUMN IF NOT EXISTS country varchar(60);
ALTER TABLE person ADD COLUMN IF NOT EXISTS country_id varchar(36);
ALTER TABLE user_mstr ADD COLUMN IF NOT EXISTS row_timestamp timestamp DEFAULT now();
ALTER TABLE user_filter ADD COLUMN IF NOT EXISTS row_timestamp timestamp DEFAULT now();
-- The person editor (frmAMPerson) and ZENREROPerson read the whole person row.
ALTER TABLE person ADD COLUMN IF NOT EXISTS county varchar(60);
ALTER TABLE person ADD COLUMN IF NOT EXISTS sec_address_line_1 varchar(60);
ALTER TABLE person ADD COLUMN IF NOT EXISTS sec_address_line_2 varchar(60);
ALTER TABLE person ADD COLUMN IF NOT EXISTS sec_city varchar(60);
ALTER TABLE person ADD COLUMN IF NOT EXISTS sec_state varchar(3);
ALTER TABLE person ADD COLUMN IF NOT EXISTS sec_zip varchar(9);
ALTER TABLE person ADD COLUMN IF NOT EXISTS sec_country varchar(60);
ALTER TABLE person ADD COLUMN IF NOT EXISTS sec_county varchar(60);
ALTER TABLE person ADD COLUMN IF NOT EXISTS day_phone_ext varchar(10);
ALTER TABLE person ADD COLUMN IF NOT EXISTS alt_phone_desc varchar(60);
ALTER TABLE person ADD COLUMN IF NOT EXISTS alt_phone_ext varchar(10);
ALTER TABLE person ADD COLUMN IF NOT EXISTS marital_status varchar(60);
ALTER TABLE person ADD COLUMN IF NOT EXISTS expired_date varchar(8);
ALTER TABLE person ADD COLUMN IF NOT EXISTS smoker_ind char(1);
ALTER TABLE person ADD COLUMN IF NOT EXISTS veteran_ind char(1);
ALTER TABLE person ADD COLUMN IF NOT EXISTS religion varchar(60);
ALTER TABLE person ADD COLUMN IF NOT EXISTS church varchar(60);
ALTER TABLE person ADD COLUMN IF NOT EXISTS student_status varchar(60);
ALTER TABLE person ADD COLUMN IF NOT EXISTS primarycare_prov_name varchar(60);
ALTER TABLE person ADD COLUMN IF NOT EXISTS external_id varchar(36);
ALTER TABLE person ADD COLUMN IF NOT EXISTS created_by integer;
ALTER TABLE person ADD COLUMN IF NOT EXISTS create_timestamp timestamp;
ALTER TABLE person ADD COLUMN IF NOT EXISTS modified_by integer;
ALTER TABLE person ADD COLUMN IF NOT EXISTS int_home_phone varchar(10);
ALTER TABLE person ADD COLUMN IF NOT EXISTS int_work_phone varchar(10);
ALTER TABLE person ADD COLUMN IF NOT EXISTS int_zip varchar(9);
ALTER TABLE person ADD COLUMN IF NOT EXISTS ethnicity varchar(60);
ALTER TABLE person ADD COLUMN IF NOT EXISTS home_phone_comment varchar(60);
ALTER TABLE person ADD COLUMN IF NOT EXISTS sec_home_phone_comment varchar(60);
ALTER TABLE person ADD COLUMN IF NOT EXISTS cell_phone_comment varchar(60);
ALTER TABLE person ADD COLUMN IF NOT EXISTS alt_phone_comment varchar(60);
ALTER TABLE person ADD COLUMN IF NOT EXISTS address_type varchar(60);
-- The person's races (person_race_xref, db/354) in their order, as one text.
CREATE OR REPLACE FUNCTION fn_get_person_race(p_person_id text) RETURNS text AS $$
    SELECT string_agg(race, ', ' ORDER BY race_order) FROM person_race_xref WHERE person_id::text = p_person_id
$$ LANGUAGE sql STABLE;
-- The external MPI (005): the practice's interface settings and its preferred external system.
CREATE TABLE IF NOT EXISTS intrf_practice (
    enterprise_id            varchar(5),
    practice_id              varchar(4),
    external_system_id       integer,
    issuing_org              varchar(60),
    log_enabled_ind          char(1),
    epm_gen_mrn_ind          char(1),
    patient_synch_ind        char(1),
    mpi_ext_sys_issuing_org  varchar(60),
    mpi_sending_facility     varchar(60),
    mpi_last_write_check     integer
);
ALTER TABLE external_system ADD COLUMN IF NOT EXISTS empi_trusted_connection char(1);
ALTER TABLE external_system ADD COLUMN IF NOT EXISTS patient_only_synch_ind char(1);
ALTER TABLE external_system_pract ADD COLUMN IF NOT EXISTS mpi_preferred_ind char(1);
ALTER TABLE external_system_pract ADD COLUMN IF NOT EXISTS mpi_ind char(1);
