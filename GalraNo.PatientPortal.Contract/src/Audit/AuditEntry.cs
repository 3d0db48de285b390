/*
 * Data contract for one audit log record: who was involved (guardian, proxy, person), which
 * object, practice, enterprise and provider it concerns, and when it happened. Because it
 * implements IExtensibleDataObject, members this class does not declare are kept in ExtensionData
 * across a deserialize and serialize round trip.
 */
using System;
using System.Runtime.Serialization;



namespace GalraNo.PatientPortal.Contract.Audit
{
    [DataContract(Namespace = "http://www.galrano.com/PatientPortal")]
    public class AuditEntry : IExtensibleDataObject
    {
        public ExtensionDataObject ExtensionData { get; set; }

        [DataMember]
        public Guid LogId { get; set; }

        [DataMember]
        public AuditMessageType AuditMessageType { get; set; }

        [DataMember]
        public string GuardianName { get; set; }

        [DataMember]
        public Guid ProxyId { get; set; }

        [DataMember]
        public Guid PersonId { get; set; }

        [DataMember]
        public string PersonName { get; set; }

        /// <summary>
        /// The timestamp is a non-nullable DateTime, so an unset value serializes as
        /// DateTime.MinValue rather than being omitted.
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
