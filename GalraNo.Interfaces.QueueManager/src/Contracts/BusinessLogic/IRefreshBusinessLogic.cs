/*
 * Contract for a parameterless refresh action that returns nothing.
 */
namespace GalraNo.Interfaces.QueueManager.Contracts.BusinessLogic
{
    public interface IRefreshBusinessLogic
    {
        void Refresh();
    }
}
