/*
 * Matches the external system for one message, identified by its queue ID.
 */
namespace GalraNo.Interfaces.QueueManager.Contracts.Matching
{
    public interface IMatchExternalSystemBL
    {
        MatchChangeResult MatchExternalSystem(string queueId);
    }
}
