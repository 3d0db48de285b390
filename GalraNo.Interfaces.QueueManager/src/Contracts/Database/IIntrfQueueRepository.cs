/*
 * Data access contract for the interface queue. It reads filtered sets of queue rows, and their
 * counts, either for one enterprise and practice or for orphaned rows, and fetches a single row by
 * queue id. It also moves rows between states such as holding tank, modified, deleted, success,
 * reprocessed, owned and unowned, each time passing the acting user id.
 */
using System;
using System.Collections.Generic;
using GalraNo.Data;
using GalraNo.Interfaces.QueueManager.Contracts.Core;
using GalraNo.Interfaces.QueueManager.Contracts.Database.ActiveFilters;
using GalraNo.Interfaces.Common;

namespace GalraNo.Interfaces.QueueManager.Contracts.Database
{
    public interface IIntrfQueueRepository
    {
        /// <summary>
        /// maxRowsLimit caps the number of rows returned; the matching count method takes the same
        /// filters but no limit.
        /// </summary>
        SmartDataTable GetQueueInterfaceTable(string enterpriseId, string practiceId, List<ActiveFilterSummary> activeFilters, int maxRowsLimit, bool orderByDescending);
        SmartDataTable GetQueueInterfaceOrphanTable(List<ActiveFilterSummary> activeFilters, int maxRowsLimit);
        int GetQueueInterfaceTableCount(string enterpriseId, string practiceId, List<ActiveFilterSummary> activeFilters);
        int GetQueueInterfaceOrphanTableCount(List<ActiveFilterSummary> activeFilters);
        IMessageRow GetQueueInterfaceRow(string queueId);
        /// <summary>
        /// This method and UpdateRowAsSuccess return void; the other update methods return a bool.
        /// </summary>
        void UpdateRowAsHoldingTankDeleted(string queueId, int userId);
        bool UpdateRowAsHoldingTank(string queueId, string personId, int userID);
        /// <summary>
        /// The two overloads differ only in whether a person Guid is passed along with the modified
        /// message.
        /// </summary>
        bool UpdateRowAsHoldingTankModified(string queueId, string message, Guid personGuid, int userID);
        bool UpdateRowAsHoldingTankModified(string queueId, string message, int userID);
        bool UpdateRowAsDeleted(string queueId, int userID);
        void UpdateRowAsSuccess(string queueId, string message, int userID);
        bool UpdateRowAsReprocessed(string queueId, QueueEntryState.State newState, string comment, int modifiedByUserID);
        bool UpdateRowAsOwned(string queueId, string enterpriseId, string practiceId, string iRem, int modifiedByUserID);
        bool UpdateRowAsUnowned(string queueId, int modifiedByUserID);
        DateTime GetCreateTimeStampForRow(string queueId);
    }
}
