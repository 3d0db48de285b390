/*
 * Collects a location choice from the user and returns a LocationInputResult.
 */
namespace GalraNo.Interfaces.QueueManager.Contracts.UI.Matching
{
    public interface ILocationInput
    {
        LocationInputResult GetLocationInput();
    }
}
