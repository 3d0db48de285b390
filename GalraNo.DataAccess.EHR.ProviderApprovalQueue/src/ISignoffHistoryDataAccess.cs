/*
 * Contract for sign-off history: query past queue items by provider, action kind, optional date
 * range and view permissions, and add a history record, which returns a Guid.
 */
using System;
using System.Collections.Generic;
using GalraNo.Contract.EHR.ProviderApprovalQueue;

namespace GalraNo.DataAccess.EHR.ProviderApprovalQueue
{
    public interface ISignoffHistoryDataAccess
    {
        IEnumerable<QueueItem> GetItems(Guid providerId, bool showAccepted, bool showRejected, bool showReassigned,
          bool showByCurrentUser, DateTime? startDate, DateTime? endDate, ViewItemTypes viewPerms, bool share);

        /// <summary>
        /// reassignedProviderId is nullable because only reassignments name a target provider.
        /// </summary>
        Guid AddHistoryRecord(QueueItem paqItem, Guid renderingProviderId, Guid? reassignedProviderId);
    }
}
