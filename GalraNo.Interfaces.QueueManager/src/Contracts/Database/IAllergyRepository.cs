/*
 * Data access contract returning the base ingredient allergies for a medication allergy, looked up
 * by an id string and a type string.
 */
using GalraNo.Interfaces.QueueManager.Contracts.IREM;
using System.Collections.Generic;
namespace GalraNo.Interfaces.QueueManager.Contracts.Database
{
    public interface IAllergyRepository
    {
        List<Allergy> GetBaseIngredientsForMedicationAllergyIDandType(string id, string type);
    }
}
