/*
 * Enumerates whether a batch covers one provider, several providers or all providers.
 */
namespace GalraNo.Interfaces.QueueManager.Contracts.BatchProcessing.ClinicalSummary
{
    public enum ProviderOptionTypeForBatch
    {
        Single,
        Multiple,
        All
    }
}
