/*
 * Registry patient identified by Id and Empi. It refers to its assigning authority through both
 * the AssigningAuthorityId key and the AssigningAuthority reference, and links to document
 * entries, submission sets and folders.
 */
using System.Collections.Generic;
using GalraNo.Hie.Model.XdsRegistry.Contracts;

namespace GalraNo.Hie.Model.XdsRegistry
{
    public class Patient : IAudit
    {
        public Patient()
        {
            // All three collections and the audit block start non-null; AssigningAuthorityId
            // starts at zero, and setting it does not update the AssigningAuthority reference or
            // the reverse.
            XdsDocumentEntries = new HashSet<XdsDocumentEntry>();
            XdsSubmissionSets = new HashSet<XdsSubmissionSet>();
            XdsFolders = new HashSet<XdsFolder>();
            AuditFields = new RegistryAudit();
        }

        public int Id { get; set; }
        public string Empi { get; set; }
        public int AssigningAuthorityId { get; set; }
        public RegistryAudit AuditFields { get; set; }
        public virtual AssigningAuthority AssigningAuthority { get; set; }
        public virtual ICollection<XdsDocumentEntry> XdsDocumentEntries { get; set; }
        public virtual ICollection<XdsSubmissionSet> XdsSubmissionSets { get; set; }
        public virtual ICollection<XdsFolder> XdsFolders { get; set; }
    }
}
