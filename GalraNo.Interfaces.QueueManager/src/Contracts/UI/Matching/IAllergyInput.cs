/*
 * Collects an allergy choice from the user and returns it as an AllergyInputResult.
 */
namespace GalraNo.Interfaces.QueueManager.Contracts.UI.Matching
{
    public interface IAllergyInput
    {
        AllergyInputResult GetAllergyInput();
    }
}
