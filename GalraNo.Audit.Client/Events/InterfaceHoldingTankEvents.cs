using System;
using GalraNo.Contract.Audit.Common;

namespace GalraNo.Audit.Client
{
    /// <summary>Actions on a record of the interface holding tank (queue id, person, match and message type, reason).</summary>
    public class InterfaceHoldingTankEvents : AuditEvents
    {
        internal InterfaceHoldingTankEvents(AuditContext context)
            : base(context, "InterfaceHoldingTank")
        {
        }

        public void ClaimOrphanedRecord(Guid queueId, Guid personId, string matchType, string messageType, string holdingTankReason, params DataTrail[] dataTrail)
        {
            Write("ClaimOrphanedRecord", personId, null, dataTrail, "Queue Id", queueId, "Match Type", matchType, "Message Type", messageType, "Holding Tank Reason", holdingTankReason);
        }

        public void Commit(Guid queueId, Guid personId, string matchType, string messageType, string holdingTankReason, params DataTrail[] dataTrail)
        {
            Write("Commit", personId, null, dataTrail, "Queue Id", queueId, "Match Type", matchType, "Message Type", messageType, "Holding Tank Reason", holdingTankReason);
        }

        public void Delete(Guid queueId, Guid personId, string matchType, string messageType, string holdingTankReason, params DataTrail[] dataTrail)
        {
            Write("Delete", personId, null, dataTrail, "Queue Id", queueId, "Match Type", matchType, "Message Type", messageType, "Holding Tank Reason", holdingTankReason);
        }

        public void Match(Guid queueId, Guid personId, string matchType, string messageType, string holdingTankReason, params DataTrail[] dataTrail)
        {
            Write("Match", personId, null, dataTrail, "Queue Id", queueId, "Match Type", matchType, "Message Type", messageType, "Holding Tank Reason", holdingTankReason);
        }

        public void Revert(Guid queueId, Guid personId, string matchType, string messageType, string holdingTankReason, params DataTrail[] dataTrail)
        {
            Write("Revert", personId, null, dataTrail, "Queue Id", queueId, "Match Type", matchType, "Message Type", messageType, "Holding Tank Reason", holdingTankReason);
        }
    }
}
