-- EMR prescriptions (GalraNo.EMR.Data.Medication, part 195 MedicationManager/ErxManager/PrescriberDelegateManager):
-- the prescription columns of patient_medication (242), notes, dosage orders, pharmacies, delegates, the drug
-- look-up tables the given SQL names (fdb_*), and the procedures the stop/delete paths call.
ALTER TABLE patient_medication ADD COLUMN IF NOT EXISTS provider_id varchar(36);
ALTER TABLE patient_medication ADD COLUMN IF NOT EXISTS location_id varchar(36);
ALTER TABLE patient_medication ADD COLUMN IF NOT EXISTS enc_id uuid;
ALTER TABLE patient_medication ADD COLUMN IF NOT EXISTS medid varchar(20);
ALTER TABLE patient_medication ADD COLUMN IF NOT EXISTS gcn_seqno integer;
ALTER TABLE patient_medication ADD COLUMN IF NOT EXISTS medication_desc varchar(255);
ALTER TABLE patient_medication ADD COLUMN IF NOT EXISTS renew_parent_id varchar(36);
ALTER TABLE patient_medication ADD COLUMN IF NOT EXISTS supervising_provider_id varchar(36);
ALTER TABLE patient_medication ADD COLUMN IF NOT EXISTS status varchar(20);
ALTER TABLE patient_medication ADD COLUMN IF NOT EXISTS sig_desc varchar(1000);
ALTER TABLE patient_medication ADD COLUMN IF NOT EXISTS sig_codes varchar(255);
ALTER TABLE patient_medication ADD COLUMN IF NOT EXISTS rx_quanity varchar(20);
ALTER TABLE patient_medication ADD COLUMN IF NOT EXISTS rx_refills varchar(10);
ALTER TABLE patient_medication ADD COLUMN IF NOT EXISTS rx_units varchar(40);
ALTER TABLE patient_medication ADD COLUMN IF NOT EXISTS rx_unit_code varchar(20);
ALTER TABLE patient_medication ADD COLUMN IF NOT EXISTS rx_comment varchar(250);
ALTER TABLE patient_medication ADD COLUMN IF NOT EXISTS rx_special_instruction varchar(255);
ALTER TABLE patient_medication ADD COLUMN IF NOT EXISTS dea_id varchar(2);
ALTER TABLE patient_medication ADD COLUMN IF NOT EXISTS prn_ind char(1);
ALTER TABLE patient_medication ADD COLUMN IF NOT EXISTS prn_reason varchar(100);
ALTER TABLE patient_medication ADD COLUMN IF NOT EXISTS dispense_as_writtn_ind char(1);
ALTER TABLE patient_medication ADD COLUMN IF NOT EXISTS prescribed_else_ind char(1);
ALTER TABLE patient_medication ADD COLUMN IF NOT EXISTS ineffective_ind char(1);
ALTER TABLE patient_medication ADD COLUMN IF NOT EXISTS supply_ind char(1);
ALTER TABLE patient_medication ADD COLUMN IF NOT EXISTS dur_audit_id varchar(36);
ALTER TABLE patient_medication ADD COLUMN IF NOT EXISTS dur_audit_mask integer;
ALTER TABLE patient_medication ADD COLUMN IF NOT EXISTS send_audit_id varchar(36);
ALTER TABLE patient_medication ADD COLUMN IF NOT EXISTS source_product_id varchar(20);
ALTER TABLE patient_medication ADD COLUMN IF NOT EXISTS created_by integer;
ALTER TABLE patient_medication ADD COLUMN IF NOT EXISTS modified_by integer;
ALTER TABLE patient_medication ADD COLUMN IF NOT EXISTS create_timestamp timestamp;
ALTER TABLE patient_medication ADD COLUMN IF NOT EXISTS modify_timestamp timestamp;

ALTER TABLE drug_mstr ADD COLUMN IF NOT EXISTS brand_name varchar(255);
ALTER TABLE drug_mstr ADD COLUMN IF NOT EXISTS generic_name varchar(255);

ALTER TABLE patient_encounter ADD COLUMN IF NOT EXISTS lock_ind char(1) DEFAULT 'N';
ALTER TABLE patient_encounter ADD COLUMN IF NOT EXISTS enc_nbr integer;
ALTER TABLE patient_encounter ADD COLUMN IF NOT EXISTS rendering_provider_id citext;
ALTER TABLE patient_encounter ADD COLUMN IF NOT EXISTS location_id uuid;

ALTER TABLE patient ADD COLUMN IF NOT EXISTS no_active_meds_ind char(1);

ALTER TABLE person ADD COLUMN IF NOT EXISTS prefix varchar(10);
ALTER TABLE person ADD COLUMN IF NOT EXISTS suffix varchar(10);
ALTER TABLE person ADD COLUMN IF NOT EXISTS email_address varchar(255);
ALTER TABLE person ADD COLUMN IF NOT EXISTS address_line_1 varchar(55);
ALTER TABLE person ADD COLUMN IF NOT EXISTS address_line_2 varchar(55);
ALTER TABLE person ADD COLUMN IF NOT EXISTS city varchar(35);
ALTER TABLE person ADD COLUMN IF NOT EXISTS state varchar(3);
ALTER TABLE person ADD COLUMN IF NOT EXISTS zip varchar(9);
ALTER TABLE person ADD COLUMN IF NOT EXISTS home_phone varchar(10);
ALTER TABLE person ADD COLUMN IF NOT EXISTS day_phone varchar(10);
ALTER TABLE person ADD COLUMN IF NOT EXISTS date_of_birth varchar(8);
ALTER TABLE person ADD COLUMN IF NOT EXISTS sex char(1);
ALTER TABLE person ADD COLUMN IF NOT EXISTS ssn varchar(9);

ALTER TABLE provider_mstr ADD COLUMN IF NOT EXISTS address_line_2 varchar(55);
ALTER TABLE provider_mstr ADD COLUMN IF NOT EXISTS phone varchar(10);
ALTER TABLE provider_mstr ADD COLUMN IF NOT EXISTS fax varchar(10);
ALTER TABLE provider_mstr ADD COLUMN IF NOT EXISTS email_address varchar(255);
ALTER TABLE provider_mstr ADD COLUMN IF NOT EXISTS dea_nbr varchar(20);
ALTER TABLE provider_mstr ADD COLUMN IF NOT EXISTS spi_nbr varchar(20);
ALTER TABLE provider_mstr ADD COLUMN IF NOT EXISTS state_license_nbr varchar(20);
ALTER TABLE provider_mstr ADD COLUMN IF NOT EXISTS other_lic_desc varchar(20);
ALTER TABLE provider_mstr ADD COLUMN IF NOT EXISTS other_lic_nbr varchar(20);
ALTER TABLE provider_mstr ADD COLUMN IF NOT EXISTS erx_supervisor_req_ind char(1);
ALTER TABLE provider_mstr ADD COLUMN IF NOT EXISTS national_provider_id varchar(10);
ALTER TABLE provider_mstr ADD COLUMN IF NOT EXISTS taxonomy_code varchar(10);
ALTER TABLE provider_mstr ADD COLUMN IF NOT EXISTS address_line_1 varchar(55);
ALTER TABLE provider_mstr ADD COLUMN IF NOT EXISTS city varchar(35);
ALTER TABLE provider_mstr ADD COLUMN IF NOT EXISTS state varchar(3);
ALTER TABLE provider_mstr ADD COLUMN IF NOT EXISTS zip varchar(9);

ALTER TABLE practice ADD COLUMN IF NOT EXISTS address_line_1 varchar(55);
ALTER TABLE practice ADD COLUMN IF NOT EXISTS address_line_2 varchar(55);
ALTER TABLE practice ADD COLUMN IF NOT EXISTS city varchar(35);
ALTER TABLE practice ADD COLUMN IF NOT EXISTS state varchar(3);
ALTER TABLE practice ADD COLUMN IF NOT EXISTS zip varchar(9);
ALTER TABLE practice ADD COLUMN IF NOT EXISTS phone varchar(10);

ALTER TABLE practice_misc ADD COLUMN IF NOT EXISTS use_simple_sig_ind char(1);
ALTER TABLE practice_misc ADD COLUMN IF NOT EXISTS sig_override_ind char(1);
ALTER TABLE practice_misc ADD COLUMN IF NOT EXISTS erx_sub_generic_for_brand_ind char(1);
ALTER TABLE practice_misc ADD COLUMN IF NOT EXISTS allow_multi_erx_destinations char(1);
ALTER TABLE practice_misc ADD COLUMN IF NOT EXISTS allow_prescribing_delegates char(1);
ALTER TABLE practice_misc ADD COLUMN IF NOT EXISTS display_pdr_brief char(1);
ALTER TABLE practice_misc ADD COLUMN IF NOT EXISTS enable_patient_savings char(1);

CREATE TABLE IF NOT EXISTS rx_note (
    note_id        uuid          NOT NULL PRIMARY KEY,
    medication_id  uuid          NOT NULL,
    note_type      integer       NOT NULL,
    note_title     varchar(100),
    note_text      varchar(2000),
    note_date      timestamp,
    writer         varchar(100),
    created_by     integer,
    modified_by    integer
);

CREATE TABLE IF NOT EXISTS dosage_order (
    uniq_id      uuid          NOT NULL PRIMARY KEY,
    order_type   char(1)       NOT NULL,
    poeostrid    integer,
    gcn_seqno    integer,
    provider_id  varchar(36),
    location_id  varchar(36),
    sig_desc     varchar(1000),
    delete_ind   char(1),
    created_by   integer,
    modified_by  integer
);

CREATE TABLE IF NOT EXISTS encounter_eligibility (
    medication_id     uuid         NOT NULL,
    enc_id            varchar(36),
    pbm_id            varchar(40),
    eligibility_data  text
);

CREATE TABLE IF NOT EXISTS pharmacy_mstr (
    pharmacy_id     varchar(36)  NOT NULL PRIMARY KEY,
    name            varchar(100),
    address_line_1  varchar(55),
    address_line_2  varchar(55),
    city            varchar(35),
    state           varchar(3),
    zip             varchar(9),
    phone           varchar(10),
    fax             varchar(10),
    ncpdp_id        varchar(10),
    npi             varchar(10),
    pharmacy_model  varchar(5)
);

CREATE TABLE IF NOT EXISTS patient_pharmacy (
    person_id    varchar(36)  NOT NULL,
    practice_id  varchar(4)   NOT NULL,
    seq_nbr      integer      NOT NULL,
    pharmacy_id  varchar(36)  NOT NULL,
    PRIMARY KEY (person_id, practice_id, seq_nbr)
);

CREATE TABLE IF NOT EXISTS internal_pharmacy (
    practice_id  varchar(4)   NOT NULL,
    stat_ind     char(1)      NOT NULL,
    pharmacy_id  varchar(36)  NOT NULL,
    PRIMARY KEY (practice_id, stat_ind)
);

CREATE TABLE IF NOT EXISTS prescriber_delegate (
    practice_id    varchar(4)  NOT NULL,
    provider_id    uuid        NOT NULL,
    user_id        integer     NOT NULL,
    erx_ind        char(1),
    print_fax_ind  char(1),
    PRIMARY KEY (practice_id, provider_id, user_id)
);

CREATE TABLE IF NOT EXISTS deleted_med_export (
    medication_id     uuid       NOT NULL,
    create_timestamp  timestamp
);

-- Drug database tables the prescription SQL reads.
CREATE TABLE IF NOT EXISTS fdb_ndc_medid_xref (
    ndc               varchar(11)  NOT NULL PRIMARY KEY,
    medid             varchar(20)  NOT NULL,
    gcn_seqno         integer,
    rxnorm_code       varchar(20),
    rxnorm_qualifier  varchar(10)
);

CREATE TABLE IF NOT EXISTS fdb_med_name_search_mstr (
    medid          varchar(20)  NOT NULL PRIMARY KEY,
    medid_desc     varchar(255),
    generic_medid  varchar(20)
);

CREATE TABLE IF NOT EXISTS fdb_medication (
    ndc_id             varchar(20)  NOT NULL PRIMARY KEY,
    generic_indicator  integer,
    brand_name         varchar(255),
    generic_name       varchar(255),
    dose               varchar(50),
    route_desc         varchar(50),
    dose_form_desc     varchar(50),
    available_ind      char(1),
    delete_ind         char(1)
);

CREATE TABLE IF NOT EXISTS fdb_med_single (gcn_seqno integer NOT NULL);
CREATE TABLE IF NOT EXISTS gcnseqnotbl (gcn_seqno integer NOT NULL PRIMARY KEY, gtc integer);
CREATE TABLE IF NOT EXISTS fdb_ncpdp_qq_mstr (quantity_qualifier_code varchar(10) NOT NULL, quantity_qualifier_desc varchar(100));

CREATE OR REPLACE FUNCTION ng_set_no_active_meds_ind(p_person_id uuid, p_practice_id varchar, p_flag varchar, p_enterprise_id varchar,
    p_enterprise_chart varchar) RETURNS void AS $$
    UPDATE patient SET no_active_meds_ind = p_flag
    WHERE person_id = p_person_id AND enterprise_id = p_enterprise_id AND (p_enterprise_chart = 'Y' OR practice_id = p_practice_id);
$$ LANGUAGE sql;

CREATE OR REPLACE FUNCTION ng_mark_deleted_med_for_export(p_medication_id uuid) RETURNS void AS $$
    INSERT INTO deleted_med_export (medication_id, create_timestamp) VALUES (p_medication_id, CURRENT_TIMESTAMP);
$$ LANGUAGE sql;
