/*
 * Registry author record (name, institution, role, specialty) linked to many document entries and
 * submission sets, with its own audit fields.
 */
using System.Collections.Generic;
using GalraNo.Hie.Model.XdsRegistry.Contracts;

namespace GalraNo.Hie.Model.XdsRegistry
{
    public class Author : IAudit
    {
        public Author()
        {
            // Both collections and the audit block start non-null; the audit ids start at zero and
            // the timestamps at DateTime.MinValue until set.
            XdsDocumentEntries = new HashSet<XdsDocumentEntry>();
            XdsSubmissionSets = new HashSet<XdsSubmissionSet>();
            AuditFields = new RegistryAudit();
        }

        public int Id { get; set; }
        public string Name { get; set; }
        public string Institution { get; set; }
        public string Role { get; set; }
        public string Specialty { get; set; }
        public RegistryAudit AuditFields { get; set; }

        public virtual ICollection<XdsDocumentEntry> XdsDocumentEntries { get; set; }
        public virtual ICollection<XdsSubmissionSet> XdsSubmissionSets { get; set; }
    }
}
