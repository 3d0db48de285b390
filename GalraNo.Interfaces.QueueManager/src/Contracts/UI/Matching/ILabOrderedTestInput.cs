/*
 * Collects an ordered test choice for the lab order number given.
 */
namespace GalraNo.Interfaces.QueueManager.Contracts.UI.Matching
{
    public interface ILabOrderedTestInput
    {
        LabOrderedTestInputResult GetLabOrderedTestInput(string labOrderNumber);
    }
}
