/*
 * Tries to match a lab result by order number and the patient carried in the result, returning an
 * AutoMatchResult.
 */
using GalraNo.Interfaces.QueueManager.Contracts.IREM;

namespace GalraNo.Interfaces.QueueManager.Contracts.LabResults
{
    public interface ILabResultsAutoMatcher
    {
        AutoMatchResult AutoMatch(string orderNumber, Demographics labResultPatientToMatch);
    }
}
