using System;
using System.Collections.Generic;
using GalraNo.Data;
using GalraNo.NextMD.Data;

namespace GalraNo.GaldaRel.PHR
{
    /// <summary>
    /// One generated health record (CCD) of a patient for a request (table nx_phr_document): the
    /// request, practice and person it is for, its kind and content; saved at the site and sent to the portal.
    /// </summary>
    public partial class PHRDocument
    {
        /// <summary>The kind of a generated record. No source gives values: only uniqueness matters.</summary>
        public enum CCDType
        {
            Full = 0,
            PHRV2_Partial,
            Backfill
        }

        public PHRDocument()
        {
            RequestId = NxPracticeId = PersonId = Content = string.Empty;
        }

        public PHRDocument(string requestId, string nxPracticeId, string personId, string content)
            : this()
        {
            RequestId = requestId;
            NxPracticeId = nxPracticeId;
            PersonId = personId;
            Content = content ?? string.Empty;
        }

        public string RequestId { get; set; }

        public string NxPracticeId { get; set; }

        public string PersonId { get; set; }

        public CCDType DocumentType { get; set; }

        /// <summary>The record's XML.</summary>
        public string Content { get; set; }

        protected override string SQLExistsStatement(ClientDatabaseConnection cdb)
        {
            return "SELECT COUNT(*) FROM nx_phr_document WHERE row_id = @Id";
        }

        protected override string SQLInsertStatement(ClientDatabaseConnection cdb)
        {
            return "INSERT INTO nx_phr_document (row_id, request_id, nx_practice_id, person_id, document_type, document_xml, create_timestamp) " +
                "VALUES (@Id, @request_id, @nx_practice_id, @person_id, @document_type, @document_xml, @create_timestamp)";
        }

        protected override string SQLUpdateStatement(ClientDatabaseConnection cdb)
        {
            return "UPDATE nx_phr_document SET document_type = @document_type, document_xml = @document_xml WHERE row_id = @Id";
        }

        protected override SmartParam[] SQLInsertValues(ClientDatabaseConnection cdb, NGWebObject currentUser)
        {
            List<SmartParam> parms = new List<SmartParam>(base.SQLInsertValues(cdb, currentUser));
            parms.Add(new SmartParam("@request_id", RequestId));
            parms.Add(new SmartParam("@nx_practice_id", NxPracticeId));
            parms.Add(new SmartParam("@person_id", PersonId));
            parms.Add(new SmartParam("@document_type", (int)DocumentType));
            parms.Add(new SmartParam("@document_xml", Content ?? string.Empty));
            return parms.ToArray();
        }

        protected override SmartParam[] SQLUpdateValues(ClientDatabaseConnection cdb, NGWebObject currentUser)
        {
            return SQLInsertValues(cdb, currentUser);
        }

        /// <summary>Sends the record to the patient's portal chart (message PHR_DOC).</summary>
        public override bool Export(ClientDatabaseConnection cdb, NGWebObject currentUser)
        {
            return GalraNo.GaldaRel.Messages.PortalExport.Export(cdb, this, "PHR_DOC", NxPracticeId, currentUser);
        }

        /// <summary>Drops the content, which can be large.</summary>
        public override void Dispose()
        {
            Content = string.Empty;
        }
    }
}
