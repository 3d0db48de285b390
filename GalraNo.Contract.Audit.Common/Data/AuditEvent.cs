using System;
using System.Runtime.Serialization;

namespace GalraNo.Contract.Audit.Common.Data
{
    /// <summary>
    /// One audit entry as it is stored: who did it (product, enterprise, practice, user), when, which
    /// event of which category, the person it concerns, the event's other values (Details, one
    /// "Name: value" line each) and its data trail. The audit reporting service answers with it.
    /// </summary>
    [DataContract(Namespace = "http://www.galrano.com")]
    public class AuditEvent
    {
        [DataMember]
        public Guid EventId { get; set; }

        [DataMember]
        public DateTime EventTime { get; set; }

        [DataMember]
        public string ProductId { get; set; }

        [DataMember]
        public string EnterpriseId { get; set; }

        [DataMember]
        public string PracticeId { get; set; }

        [DataMember]
        public int UserId { get; set; }

        [DataMember]
        public string UserName { get; set; }

        [DataMember]
        public string Category { get; set; }

        [DataMember]
        public string EventName { get; set; }

        [DataMember]
        public Guid? PersonId { get; set; }

        [DataMember]
        public string PersonName { get; set; }

        [DataMember]
        public string Details { get; set; }

        [DataMember]
        public DataTrail[] DataTrail { get; set; }
    }
}
