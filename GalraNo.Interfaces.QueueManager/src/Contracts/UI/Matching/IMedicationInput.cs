/*
 * Collects a medication choice from the user and returns a MedicationInputResult.
 */
namespace GalraNo.Interfaces.QueueManager.Contracts.UI.Matching
{
    public interface IMedicationInput
    {
        MedicationInputResult GetMedicationInput();
    }
}
