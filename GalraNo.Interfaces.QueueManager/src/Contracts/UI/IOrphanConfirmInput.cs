/*
 * Asks whether to orphan the given number of rows, returning Proceed or Cancel.
 */
namespace GalraNo.Interfaces.QueueManager.Contracts.UI
{
    public interface IOrphanConfirmInput
    {
        OrphanAction GetInput(int rowCount);
    }
}
