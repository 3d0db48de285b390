/*
 * Registry folder for one patient, with an internal Guid, external XdsId, LogicalId and registry
 * package ids, status, name, description and optional version. It links many-to-many to codes,
 * document entries and submission sets.
 */
using System;
using System.Collections.Generic;
using GalraNo.Hie.Model.XdsRegistry.Contracts;

namespace GalraNo.Hie.Model.XdsRegistry
{
    public class XdsFolder : IAudit
    {
        public XdsFolder()
        {
            // All three sets and the audit block start non-null; PatientId starts at zero, and
            // this class does not tie it to the Patient reference.
            XdsCodes = new HashSet<XdsCode>();
            XdsDocumentEntries = new HashSet<XdsDocumentEntry>();
            XdsSubmissionSets = new HashSet<XdsSubmissionSet>();
            AuditFields = new RegistryAudit();
        }

        public int Id { get; set; }
        public Guid GalraNoId { get; set; }
        public string XdsId { get; set; }
        public string RegistryPackageId { get; set; }
        public int PatientId { get; set; }
        public string Status { get; set; }
        public string Name { get; set; }
        public string Description { get; set; }
        public int? Version { get; set; }
        public string LogicalId { get; set; }
        public RegistryAudit AuditFields { get; set; }

        public virtual Patient Patient { get; set; }
        public virtual ICollection<XdsCode> XdsCodes { get; set; }
        public virtual ICollection<XdsDocumentEntry> XdsDocumentEntries { get; set; }
        public virtual ICollection<XdsSubmissionSet> XdsSubmissionSets { get; set; }
    }
}
