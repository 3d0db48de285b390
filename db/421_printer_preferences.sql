-- The printer preferences of the EPM documents (148: ActivePrinter.SetupDocumentForPrinter through
-- PrinterPreferences, MITAREXPrinter; 200's preference screens): the document types and, per document type and
-- specific document, the practice's printer ('P') or a user's at a station ('U').
CREATE TABLE IF NOT EXISTS printer_preference_mstr (
    doc_type_id  varchar(10),
    description  varchar(80)
);
CREATE TABLE IF NOT EXISTS printer_preference_detail (
    printer_preference_detail_id  varchar(36),
    doc_type_id                   varchar(10),
    enterprise_id                 varchar(5),
    practice_id                   varchar(4),
    preference_type               char(1),
    specific_document_id          varchar(36),
    user_id                       integer,
    station_id                    varchar(64),
    printer_name                  varchar(255),
    paper_size                    integer,
    orientation                   varchar(1),
    paper_source                  integer,
    number_of_copies              integer,
    ng_print_ticket               text,
    created_by                    integer,
    modified_by                   integer
);

-- The preferences that apply to a document, best first (the order MITAREXPrinter.SetupPrinterForDocument applies
-- them in): the user's at this station before the practice's, each for the specific document before the standard
-- document's (64FE3189-...). A specific document not given is the standard document.
CREATE OR REPLACE FUNCTION ng_get_printer_preferences(enterpriseid varchar, practiceid varchar, documentid varchar,
    stationid varchar, userid varchar, specificdocumentid varchar)
RETURNS TABLE (printer_name varchar, orientation varchar, number_of_copies integer, paper_size integer,
    paper_source integer, specific_document_id varchar) AS $$
    SELECT d.printer_name, d.orientation, d.number_of_copies, d.paper_size, d.paper_source, d.specific_document_id
    FROM printer_preference_detail d
    WHERE d.enterprise_id = enterpriseid AND d.practice_id = practiceid AND d.doc_type_id = documentid
      AND (d.preference_type = 'P' OR (d.preference_type = 'U' AND d.station_id = stationid AND d.user_id::varchar = userid))
      AND d.specific_document_id IN (coalesce(specificdocumentid, '64FE3189-0EB7-41D8-9377-62AA08C0BEA8'), '64FE3189-0EB7-41D8-9377-62AA08C0BEA8')
    ORDER BY d.preference_type DESC, d.specific_document_id = coalesce(specificdocumentid, '64FE3189-0EB7-41D8-9377-62AA08C0BEA8') DESC
$$ LANGUAGE sql;
