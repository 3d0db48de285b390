/*
 * Matches one allergy, chosen by index, in the message with the given queue ID.
 */
namespace GalraNo.Interfaces.QueueManager.Contracts.Matching
{
    public interface IMatchAllergyBL
    {
        MatchChangeResult MatchAllergy(string queueId, int indexToChange);
    }
}
