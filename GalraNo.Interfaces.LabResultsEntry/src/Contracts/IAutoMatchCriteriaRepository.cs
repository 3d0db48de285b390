/*
 * Declares a single read operation that returns the stored auto-match criteria preferences as a
 * List of AutoMatchCriteria.
 */
using System.Collections.Generic;

namespace GalraNo.Interfaces.LabResultsEntry.Contracts
{
    public interface IAutoMatchCriteriaRepository
    {
        List<AutoMatchCriteria> GetAutoMatchCriteriaPreferences();
    }
}
