/*
 * Collection builder that ignores its filters and always returns an empty string, adding no
 * condition.
 */
using GalraNo.Interfaces.QueueManager.Contracts.Database.ActiveFilters;
using System.Collections.Generic;

namespace GalraNo.Interfaces.QueueManager.Database.ActiveFilters
{
    public class NullFilterCollectionWhereBuilder : IFilterCollectionWhereBuilder
    {
        public string GetWhereStatement(List<ActiveFilterSummary> filters)
        {
            return string.Empty;
        }
    }
}
