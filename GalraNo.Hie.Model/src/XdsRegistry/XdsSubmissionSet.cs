/*
 * Registry submission set for one patient from one document source, with an internal Guid,
 * external XdsId and LogicalId, registry package id, submission time, status and optional version.
 * It groups document entries, folders and authors.
 */
using System;
using System.Collections.Generic;
using GalraNo.Hie.Model.XdsRegistry.Contracts;

namespace GalraNo.Hie.Model.XdsRegistry
{
    public class XdsSubmissionSet : IAudit
    {
        public XdsSubmissionSet()
        {
            XdsDocumentEntries = new HashSet<XdsDocumentEntry>();
            XdsFolders = new HashSet<XdsFolder>();
            Authors = new HashSet<Author>();
            // All three sets and the audit block start non-null.
            AuditFields = new RegistryAudit();
        }


        public int Id { get; set; }
        public Guid GalraNoId { get; set; }
        /// <summary>
        /// SubmissionTime is kept as a string, so no date parsing or check happens here.
        /// </summary>
        public string SubmissionTime { get; set; }
        public string Name { get; set; }
        public string Description { get; set; }
        /// <summary>
        /// Unlike the nullable code ids on document entries, CodeTypeId is a plain int and reads
        /// zero when never set.
        /// </summary>
        public int CodeTypeId { get; set; }
        public string XdsId { get; set; }
        public int SourceId { get; set; }
        public int PatientId { get; set; }
        public string RegistryPackageId { get; set; }
        public string Status { get; set; }
        public int? Version { get; set; }
        public string LogicalId { get; set; }
        public RegistryAudit AuditFields { get; set; }

        public virtual DocumentSource DocumentSource { get; set; }
        public virtual Patient Patient { get; set; }
        public virtual ICollection<XdsDocumentEntry> XdsDocumentEntries { get; set; }
        public virtual ICollection<XdsFolder> XdsFolders { get; set; }
        public virtual ICollection<Author> Authors { get; set; }
    }
}
