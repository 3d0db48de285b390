/*
 * Answer from IOrphanConfirmInput: proceed with orphaning or cancel.
 */
namespace GalraNo.Interfaces.QueueManager.Contracts.UI
{
    public enum OrphanAction { Proceed, Cancel }
}
