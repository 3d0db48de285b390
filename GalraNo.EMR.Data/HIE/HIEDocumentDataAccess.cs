using System;
using GalraNo.Core;
using GalraNo.Data;

namespace GalraNo.EMR.Data.HIE
{
    /// <summary>What an HIE document holds: a clinical document (CDA XML) or a scanned PDF or text.</summary>
    public enum HIEDocumentType
    {
        CDA,
        SCAN_PDF,
        SCAN_TXT
    }

    /// <summary>Data of the documents received from the health-information exchange.</summary>
    public class HIEDocumentDataAccess
    {
        /// <summary>
        /// The short name that the lists show for a document format (table hie_doc_format_mstr); a format with no
        /// short name is shown as it is.
        /// </summary>
        public string GetHIEShortDocFormat(string format)
        {
            if (string.IsNullOrEmpty(format))
                return format;
            using (DatabaseClient client = new DatabaseClient(InstanceMgr.ProcessInstance))
            {
                SmartValue value = client.ExecuteSmartValue("SELECT short_format FROM hie_doc_format_mstr WHERE doc_format = @doc_format",
                    new SmartParam("@doc_format", format));
                return value.IsNullOrEmpty ? format : value.ToString();
            }
        }

        /// <summary>The kind of the document (hie_document.doc_type: CDA, SCAN_PDF or SCAN_TXT; CDA when unset).</summary>
        public HIEDocumentType GetHIEDocumentType(Guid hieDocumentId)
        {
            using (DatabaseClient client = new DatabaseClient(InstanceMgr.ProcessInstance))
            {
                SmartValue value = client.ExecuteSmartValue("SELECT doc_type FROM hie_document WHERE hie_document_id = @id",
                    new SmartParam("@id", hieDocumentId));
                HIEDocumentType type;
                if (value.IsNullOrEmpty || !Enum.TryParse(value.ToString().Trim(), true, out type))
                    return HIEDocumentType.CDA;
                return type;
            }
        }

        /// <summary>The document's content and its style sheet; false when there is no such document.</summary>
        public bool GetHIEDocumentContent(Guid hieDocumentId, ref string xmlContent, ref string xslContent)
        {
            using (DatabaseClient client = new DatabaseClient(InstanceMgr.ProcessInstance))
            using (SmartDataTable table = new SmartDataTable("SELECT doc_content, doc_stylesheet FROM hie_document WHERE hie_document_id = @id",
                client, new SmartParam("@id", hieDocumentId)))
            {
                if (table.Count == 0)
                    return false;
                xmlContent = table[0]["doc_content"].GetString();
                xslContent = table[0]["doc_stylesheet"].GetString();
                return true;
            }
        }
    }
}
