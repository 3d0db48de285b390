/*
 * Looks up a medication by NDC id, or only checks whether that id exists.
 */
using GalraNo.Interfaces.QueueManager.Contracts.IREM;

namespace GalraNo.Interfaces.QueueManager.Contracts.Database
{
    public interface IMedicationRepository
    {
        Medication GetMedicationFromNDCId(string ndcId);
        bool MedicationExistsInDatabase(string ndcId);
    }
}
