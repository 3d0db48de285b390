/*
 * Collects a provider choice from the user and returns a ProviderInputResult.
 */
namespace GalraNo.Interfaces.QueueManager.Contracts.UI.Matching
{
    public interface IProviderInput
    {
        ProviderInputResult GetProviderInput();
    }
}
