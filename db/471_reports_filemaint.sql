-- Reports: the tables that the file maintenance report definitions (043) read, in their plainest form.

-- Place of service master (043 modPlaceOfServ): a place of service library's codes (code_tables 'place_serv'), with
-- the paper and electronic override codes.
CREATE TABLE IF NOT EXISTS place_of_service_mstr (
    library_id uuid NOT NULL,
    place_of_service varchar(2) NOT NULL,
    place_of_service_override varchar(2),
    pos_electronic_override varchar(2),
    delete_ind char(1) DEFAULT 'N',
    created_by integer,
    create_timestamp timestamp,
    modified_by integer,
    modify_timestamp timestamp
);
