/*
 * Exposes three read-only string identifiers for the current user: a user ID, an enterprise ID and
 * a practice ID.
 */
namespace GalraNo.Interfaces.LabResultsEntry.Contracts
{
    public interface ILoggedOnUser
    {
        string UserID { get; }
        string EnterpriseID { get; }
        string PracticeID { get; }
    }
}
