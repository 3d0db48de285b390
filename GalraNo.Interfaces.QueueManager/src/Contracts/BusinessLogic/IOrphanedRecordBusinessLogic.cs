/*
 * Defines the three outcomes of an orphan action, and a contract that claims orphaned records by
 * queue id or orphans messages, one at a time or as a list. Every operation returns an
 * OrphanActionResult.
 */
using System.Collections.Generic;
using GalraNo.Interfaces.QueueManager.Contracts.Core;

namespace GalraNo.Interfaces.QueueManager.Contracts.BusinessLogic
{
    public enum OrphanActionResultStatus
    {
        Cancelled,
        Error,
        Success
    };

    public interface IOrphanedRecordBusinessLogic
    {
        OrphanActionResult ClaimOrphanedRecord(string queueId);
        OrphanActionResult ClaimOrphanedRecords(List<string> queueIds);
        OrphanActionResult OrphanRecord(IMessage message);
        OrphanActionResult OrphanRecords(List<IMessage> messages);
    }
}
