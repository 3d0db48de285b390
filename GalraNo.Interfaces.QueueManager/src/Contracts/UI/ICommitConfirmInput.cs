/*
 * Asks the user to confirm a commit that affects the given number of rows.
 */
namespace GalraNo.Interfaces.QueueManager.Contracts.UI
{
    public interface ICommitConfirmInput
    {
        CommitConfirmAction GetConfirmInput(int rowsAffected);
    }
}
