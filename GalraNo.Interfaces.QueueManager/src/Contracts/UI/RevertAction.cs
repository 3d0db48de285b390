/*
 * Answer from IRevertInput: proceed with the revert or cancel.
 */
namespace GalraNo.Interfaces.QueueManager.Contracts.UI
{
    public enum RevertAction { Proceed, Cancel }
}
