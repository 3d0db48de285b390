/*
 * Three-valued enumeration naming the kinds of batch export.
 */
namespace GalraNo.Interfaces.QueueManager.Contracts.BatchProcessing
{
    public enum BatchExportTypes
    {
        Enterprise,
        Practice,
        Provider
    }
}
