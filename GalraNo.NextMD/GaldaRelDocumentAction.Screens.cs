using GalraNo.Data;
using GalraNo.NextMD.Data;

namespace GalraNo.GaldaRel.Documents
{
    // What the portal services record and ask of a patient's document: an action on a document sent (the
    // chart document, the portal's document, whose, the comments and the title), whether it was sent (its
    // image is among the patient's images, table nx_ics_image) and whether it was read (a read is recorded in
    // nx_document_action).
    public partial class GaldaRelDocumentAction
    {
        public GaldaRelDocumentAction(string emrDocId, string nxDocId, string personId, string comments, string docTitle)
            : this()
        {
            EMRDocId = emrDocId;
            NxDocId = nxDocId;
            PersonId = personId;
            Comments = comments;
            DocTitle = docTitle;
        }

        public string Comments { get; set; }

        public bool IsDocumentSentToPatientPortal(ClientDatabaseConnection cdb, string emrDocId, string personId)
        {
            return !cdb.ExecuteSmartValue("SELECT COUNT(*) FROM nx_ics_image WHERE document_id = @document_id AND person_id = @person_id AND delete_ind = 'N'",
                new SmartParam("@document_id", emrDocId ?? string.Empty), new SmartParam("@person_id", personId ?? string.Empty)).GetInt32().Equals(0);
        }

        public bool IsDocumentRead(ClientDatabaseConnection cdb, string emrDocId, string personId)
        {
            return new GaldaRelDocumentActionCollection(cdb, emrDocId, personId).Count > 0;
        }
    }
}
