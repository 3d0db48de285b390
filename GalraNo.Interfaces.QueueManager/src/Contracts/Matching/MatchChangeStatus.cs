/*
 * Outcome of a match change; MatchLabOrder is a separate outcome alongside Success, Error,
 * Cancelled and Skipped.
 */
namespace GalraNo.Interfaces.QueueManager.Contracts.Matching
{
    public enum MatchChangeStatus
    {
        Cancelled,
        Error,
        Success,
        MatchLabOrder,
        Skipped
    }
}
