-- Documents received from the health-information exchange (GalraNo.EMR.Data.HIE, part 195 HIEDocumentManager).
CREATE TABLE IF NOT EXISTS hie_document (
    hie_document_id  uuid         NOT NULL PRIMARY KEY,
    doc_type         varchar(10),
    doc_content      text,
    doc_stylesheet   text
);
