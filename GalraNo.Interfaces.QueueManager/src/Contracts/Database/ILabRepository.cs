/*
 * Lab lookup contract that maps lab order numbers to and from placer and filler order numbers and
 * resolves an order's demographics, location, provider, encounter and person id. Every key and
 * most results are strings.
 */
using GalraNo.Interfaces.QueueManager.Contracts.IREM;

namespace GalraNo.Interfaces.QueueManager.Contracts.Database
{
    public interface ILabRepository
    {
        Demographics GetPatientDemographicsForOrderNumber(string orderNumber);
        string GetLabOrderNumberForPlacerOrderNumber(string placerOrderNum);
        string GetLocationIdForLabOrderNumber(string orderNumber);
        Provider GetProviderForLabOrderNumber(string orderNumber);
        string GetPersonIdForLabPlacerNumber(string placerOrderNumber);
        string GetPersonIdForLabFillerNumber(string fillerOrderNumber);
        string GetLabOrderNumberForFillerOrderNumber(string fillerOrderNumber);
        string GetPlacerOrderNumberForLabOrderNumber(string orderNumber);
        string GetEncounterIdForLabOrderNumber(string orderNumber);
    }
}
