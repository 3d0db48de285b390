/*
 * Decides, from an agent name alone, whether HQM filtering should be used.
 */
namespace GalraNo.Interfaces.QueueManager.Contracts.BatchProcessing.QRDA
{
    public interface IAgentHQMFilteringBL
    {
        bool ShouldUseHQMFiltering(string agentName);
    }
}
