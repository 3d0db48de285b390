/*
 * Registry record for a document source, with name, description, value and active flag, linked to
 * the document entries and submission sets that reference it.
 */
using System.Collections.Generic;
using GalraNo.Hie.Model.XdsRegistry.Contracts;

namespace GalraNo.Hie.Model.XdsRegistry
{
    public class DocumentSource : IAudit
    {
        public DocumentSource()
        {
            // Both navigation sets and the audit block start non-null; Active defaults to false,
            // so a new source is inactive until a caller sets it.
            XdsDocumentEntries = new HashSet<XdsDocumentEntry>();
            XdsSubmissionSets = new HashSet<XdsSubmissionSet>();
            AuditFields = new RegistryAudit();
        }

        public int Id { get; set; }
        public string Name { get; set; }
        public string Description { get; set; }
        public string Value { get; set; }
        public bool Active { get; set; }
        public RegistryAudit AuditFields { get; set; }
        public virtual ICollection<XdsDocumentEntry> XdsDocumentEntries { get; set; }
        public virtual ICollection<XdsSubmissionSet> XdsSubmissionSets { get; set; }
    }
}
