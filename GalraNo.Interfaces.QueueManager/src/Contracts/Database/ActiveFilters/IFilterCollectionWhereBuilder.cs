/*
 * Contract that turns a list of active filters into a single WHERE statement string.
 */
using System.Collections.Generic;

namespace GalraNo.Interfaces.QueueManager.Contracts.Database.ActiveFilters
{
    public interface IFilterCollectionWhereBuilder
    {
        string GetWhereStatement(List<ActiveFilterSummary> filters);
    }
}
