/*
 * Contract for person, location, provider and encounter lookups by id, plus writing a
 * cross-reference between a person id and an external system's person id for a given user.
 */
using GalraNo.Interfaces.QueueManager.Contracts.IREM;

namespace GalraNo.Interfaces.QueueManager.Contracts.Database
{
    public interface INGDatabaseRepository
    {
        Demographics GetDemographicsForPersonId(string personId);
        string GetLocationNameFromId(string id);
        string GetProviderNameFromId(string providerId, string enterpriseId, string practiceId);
        string GetPersonNumberForPersonId(string personId);
        bool EncounterExists(string encounterId);
        void InsertOrUpdatePatientXRef(string userId, string personId, string externalPersonId, string externalSystemId);
    }
}
