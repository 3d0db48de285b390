/*
 * Filter builder whose fragment is always empty, so the collection builder adds nothing for that
 * filter.
 */
using GalraNo.Interfaces.QueueManager.Contracts.Database.ActiveFilters;

namespace GalraNo.Interfaces.QueueManager.Database.ActiveFilters.WhereBuilder
{
    public class NullFilterWhereBuilder : IFilterWhereBuilder
    {
        public string GetWhereStatement()
        {
            return string.Empty;
        }
    }
}
