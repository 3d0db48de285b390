/*
 * Registry record for one document entry, holding its identifiers, patient and source links,
 * timing and content metadata, optional coded classifications and relations to other documents.
 * Int keys (SubmissionSetId, SourceId, PatientId, RepositoryId) sit beside the navigation
 * references DocumentSource, Patient, XdsSubmissionSet and XdsRepository. Many-to-many sets link
 * it to folders, authors and codes. The constructor creates every set and the audit block so they
 * start non-null.
 */
using System;
using System.Collections.Generic;
using GalraNo.Hie.Model.XdsRegistry.Contracts;

namespace GalraNo.Hie.Model.XdsRegistry
{
    public class XdsDocumentEntry : IAudit
    {
        public XdsDocumentEntry()
        {
            XdsFolders = new HashSet<XdsFolder>();
            Authors = new HashSet<Author>();
            XdsCodes = new HashSet<XdsCode>();
            AuditFields = new RegistryAudit();
        }


        public int Id { get; set; }
        /// <summary>
        /// GalraNoId is the internal Guid key. XdsId and LogicalId carry the identifiers exchanged
        /// with external systems.
        /// </summary>
        public Guid GalraNoId { get; set; }
        public int SubmissionSetId { get; set; }
        public string XdsId { get; set; }
        public string Name { get; set; }
        public int SourceId { get; set; }
        public int PatientId { get; set; }
        public string SourcePatientId { get; set; }
        public string SourcePatientInfo { get; set; }
        /// <summary>
        /// Creation time and the service start and stop times are plain strings, so this type does
        /// no date parsing or range check on them.
        /// </summary>
        public string DocumentCreationTime { get; set; }
        public string ServiceStartTime { get; set; }
        public string LanguageCode { get; set; }
        public string Hash { get; set; }
        /// <summary>
        /// Size and Version are nullable, so null means not supplied rather than zero.
        /// </summary>
        public int? Size { get; set; }
        public string Status { get; set; }
        public int RepositoryId { get; set; }
        /// <summary>
        /// The six classification code ids are nullable and stay null when that classification is
        /// unset, whereas SourceId, PatientId and RepositoryId are plain ints that start at zero.
        /// </summary>
        public int? CodeTypeId { get; set; }
        public int? ClassCodeId { get; set; }
        public int? ConfidentialityCodeId { get; set; }
        public int? FormatCodeId { get; set; }
        public int? HealthcareFacilityCodeId { get; set; }
        public int? PraticeSettingCodeId { get; set; }
        public string ExtrinsicObjectId { get; set; }
        /// <summary>
        /// ReplacementOf, AddendumTo, TransformationOf, ReplaceTransformationOf and SnapShotOf hold
        /// related-document identifiers as strings; the nullable ...DocumentCode ints below are
        /// separate values that this class does not keep in step with them.
        /// </summary>
        public string ReplacementOf { get; set; }
        public string AddendumTo { get; set; }
        public string ServiceStopTime { get; set; }
        public string LogicalId { get; set; }
        public int? Version { get; set; }
        public string MimeType { get; set; }
        public string TransformationOf { get; set; }
        public string ReplaceTransformationOf { get; set; }
        public bool IsOnDemand { get; set; }
        public string SnapShotOf { get; set; }
        public int? AddendumToDocumentCode { get; set; }
        public int? ReplacementOfDocumentCode { get; set; }
        public int? TransformationOfDocumentCode { get; set; }
        public int? ReplaceTransformationOfDocumentCode { get; set; }
        public RegistryAudit AuditFields { get; set; }

        public virtual DocumentSource DocumentSource { get; set; }
        public virtual Patient Patient { get; set; }
        public virtual XdsSubmissionSet XdsSubmissionSet { get; set; }
        public virtual ICollection<XdsFolder> XdsFolders { get; set; }
        public virtual ICollection<Author> Authors { get; set; }
        public virtual ICollection<XdsCode> XdsCodes { get; set; }
        public virtual XdsRepository XdsRepository { get; set; }
    }
}
