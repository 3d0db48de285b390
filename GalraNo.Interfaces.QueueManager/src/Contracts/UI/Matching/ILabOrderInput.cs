/*
 * Collects a lab order choice from the user and returns a LabOrderInputResult.
 */
namespace GalraNo.Interfaces.QueueManager.Contracts.UI.Matching
{
    public interface ILabOrderInput
    {
        LabOrderInputResult GetLabOrderInput();
    }
}
