/*
 * Request for one patient's records, narrowed by separate status lists for document entries,
 * submission sets and folders, and by document entry format, confidentiality and type lists.
 */
using System.Collections.Generic;

namespace GalraNo.Hie.Xds.Core.BusinessLayer
{
    public class GetAllQueryRequestBo : BaseQueryRequestBo
    {
        public string PatientId { get; set; }
        public List<string> DocumentEntryStatus { get; set; }
        public List<string> SubmissionSetStatus { get; set; }
        public List<string> FolderStatus { get; set; }
        public List<string> DocumentEntryFormatCode { get; set; }
        public List<string> DocumentEntryConfidentialityCode { get; set; }
        public List<string> DocumentEntryTypes { get; set; }
    }
}
