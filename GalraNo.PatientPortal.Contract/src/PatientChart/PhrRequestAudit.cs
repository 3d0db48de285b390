/*
 * Data contract describing one audit event: who it concerns, which document and provider, a
 * message type, a note and when it happened. Like the other portal contracts, it uses the shared
 * namespace and keeps unrecognized members in ExtensionData.
 */
namespace GalraNo.PatientPortal.Contract.PatientChart
{
    using System;
    using System.Runtime.Serialization;

    [DataContract(Namespace = "http://www.galrano.com/PatientPortal", IsReference = false)]
    public class PhrRequestAudit : IExtensibleDataObject
    {
        #region IExtensibleDataObject Members

        public ExtensionDataObject ExtensionData { get; set; }

        #endregion

        [DataMember]
        public Guid LogId { get; set; }

        [DataMember]
        public string AuditMessageType { get; set; }

        [DataMember]
        public Guid DocumentId { get; set; }

        [DataMember]
        public string GuardianName { get; set; }

        [DataMember]
        public Guid ProxyId { get; set; }

        [DataMember]
        public Guid PersonId { get; set; }

        [DataMember]
        public string PersonName { get; set; }

        /// <summary>
        /// A plain DateTime, so a sender that never sets it sends DateTime.MinValue instead of an
        /// empty value.
        /// </summary>
        [DataMember]
        public DateTime AuditEventTimestamp { get; set; }

        [DataMember]
        public Guid LogTypeId { get; set; }

        [DataMember]
        public Guid NxPracticeId { get; set; }

        [DataMember]
        public string NoteValue { get; set; }

        [DataMember]
        public Guid EnterpriseId { get; set; }

        [DataMember]
        public Guid ObjectId { get; set; }

        [DataMember]
        public Guid ProviderId { get; set; }
    }
}
