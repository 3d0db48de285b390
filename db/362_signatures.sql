-- Electronic signatures of documents, images and lab results (020 ESig: read, verified and drawn by document and
-- page, written from the signature pad) and of visits (087 ElectronicSignatureDataAccess: the captured bitmap
-- under the visit's id, the guarantor as signer). The image and the hashes as the code hands them: bytes.
CREATE TABLE IF NOT EXISTS signatures (
    uniq_id           uuid           NOT NULL PRIMARY KEY,
    doc_id            varchar(36)    NOT NULL,
    page_num          integer,
    signer            varchar(100),
    base64_blob       text,
    pos_x             integer,
    pos_y             integer,
    height            integer,
    width             integer,
    rotation          numeric(9,2),
    document_type     char(1),
    delete_ind        char(1)        NOT NULL DEFAULT 'N',
    created_by        integer,
    modified_by       integer,
    create_timestamp  timestamp      NOT NULL DEFAULT localtimestamp,
    modify_timestamp  timestamp      NOT NULL DEFAULT localtimestamp,
    preconvert_hash   bytea,
    postconvert_hash  bytea,
    signature_image   bytea,
    document_hash     bytea
);
