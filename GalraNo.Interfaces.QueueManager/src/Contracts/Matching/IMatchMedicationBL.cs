/*
 * Matches one medication, chosen by index, in the message with the given queue ID.
 */
namespace GalraNo.Interfaces.QueueManager.Contracts.Matching
{
    public interface IMatchMedicationBL
    {
        MatchChangeResult MatchMedication(string queueId, int medicationIndexToChange);
    }
}
