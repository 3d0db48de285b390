/*
 * Asks whether to revert the given number of rows, returning Proceed or Cancel.
 */
namespace GalraNo.Interfaces.QueueManager.Contracts.UI
{
    public interface IRevertInput
    {
        RevertAction GetInput(int rowCount);
    }
}
