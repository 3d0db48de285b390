/*
 * Carries one audit event from queue code to an IAuditor. NGAuditor passes the ids, type strings
 * and reason through and converts DataTrail, which may be null.
 */
using System;
using System.Collections.Generic;

namespace GalraNo.Interfaces.QueueManager.Contracts.Audit
{
    public class AuditEntry
    {
        public Guid QueueId { get; set; }
        public Guid PersonId { get; set; }
        public string MatchType { get; set; }
        public string MessageType { get; set; }
        public string HoldingTankReason { get; set; }
        public List<ValueChange> DataTrail { get; set; }
    }
}
