using System;

namespace GalraNo.Contract.Audit.Common.Data
{
    /// <summary>
    /// One audit entry as it is stored: who did it (product, enterprise, practice, user), when, which
    /// event of which category, the person it concerns, the event's other values (Details, one
    /// "Name: value" line each) and its data trail.
    /// </summary>
    public class AuditEvent
    {
        public Guid EventId { get; set; }

        public DateTime EventTime { get; set; }

        public string ProductId { get; set; }

        public string EnterpriseId { get; set; }

        public string PracticeId { get; set; }

        public int UserId { get; set; }

        public string UserName { get; set; }

        public string Category { get; set; }

        public string EventName { get; set; }

        public Guid? PersonId { get; set; }

        public string PersonName { get; set; }

        public string Details { get; set; }

        public DataTrail[] DataTrail { get; set; }
    }
}
