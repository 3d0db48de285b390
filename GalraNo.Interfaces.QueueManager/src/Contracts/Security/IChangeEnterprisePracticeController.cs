/*
 * Holds a user, a selection UI and an enterprise-practice repository as settable dependencies.
 * Initialize and ChangeEnterprisePractice take no arguments, so both can only work through those
 * properties, and the change reports its outcome as a ChangePracticeReturnStatus.
 */
using GalraNo.Interfaces.QueueManager.Contracts.Database;
using GalraNo.Interfaces.QueueManager.Contracts.Permissions;
using GalraNo.Interfaces.QueueManager.Contracts.UI.Security;

namespace GalraNo.Interfaces.QueueManager.Contracts.Security
{
    public interface IChangeEnterprisePracticeController
    {
        IUser User { get; set; }
        IChangeEnterprisePracticeUI UI { get; set; }
        IEnterprisePracticeRepository Repository { get; set; }

        void Initialize();

        ChangePracticeReturnStatus ChangeEnterprisePractice();
    }
}
