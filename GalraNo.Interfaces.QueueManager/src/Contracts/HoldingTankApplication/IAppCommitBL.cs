/*
 * Declares commit operations over either every held record or only the currently selected ones.
 */
namespace GalraNo.Interfaces.QueueManager.Contracts.HoldingTankApplication
{
    public interface IAppCommitBL
    {
        void CommitAll();

        void CommitSelected();
    }
}
