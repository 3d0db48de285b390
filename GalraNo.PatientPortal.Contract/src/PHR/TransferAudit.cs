/*
 * Captures one audit event about a document as a sealed data contract. It names the person,
 * guardian, provider, practice and enterprise involved, along with the audit type and timestamp.
 */
#region Namespace

using System;
using System.Runtime.Serialization;

#endregion

namespace GalraNo.PatientPortal.Contract.PHR
{
    /// <summary>
    /// Unlike the other contracts, this class does not implement IExtensibleDataObject, so elements
    /// the serializer does not recognise are dropped instead of being kept for a round trip.
    /// </summary>
    [DataContract(Namespace = "http://www.galrano.example/PatientPortal")]
    public sealed class TransferAudit
    {
        #region Public Properties

        [DataMember]
        public string LogId { get; set; }

        [DataMember]
        public AuditMessageTypes.AuditMessageType AuditType { get; set; }
        
        [DataMember]
        public string DocumentId { get; set; }

        [DataMember]
        public string GuardianName { get; set; }
        
        [DataMember]
        public Guid ProxyId { get; set; }

        [DataMember]
        public Guid PersonId { get; set; }

        [DataMember]
        public string PersonName { get; set; }

        [DataMember]
        public DateTime AuditEventTimestamp { get; set; }

        [DataMember]
        public string LogTypeId { get; set; }

        [DataMember]
        public Guid NxPracticeId { get; set; }

        [DataMember]
        public string NoteValue { get; set; }

        [DataMember]
        public Guid ProviderId { get; set; }

        [DataMember]
        public Guid EnterpriseId { get; set; }
        #endregion
    }
}
