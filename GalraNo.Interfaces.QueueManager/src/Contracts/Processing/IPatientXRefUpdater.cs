using GalraNo.Interfaces.QueueManager.Contracts.Core;

namespace GalraNo.Interfaces.QueueManager.Contracts.Processing
{
    /// <summary>
    /// Checks the message row for demographics to update with the patient xref manager.
    /// </summary>
    public interface IPatientXRefUpdater
    {
        /// <summary>
        /// Runs only for rows that carry demographics to update.
        /// </summary>
        void UpdatePatientXRef(IMessageRow messageRow);
    }
}
