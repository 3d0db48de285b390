/*
 * Joins the WHERE fragments of a list of active filters into one string by asking the factory for
 * a builder for each filter. Each non-empty fragment is prefixed with " AND ", so the result
 * begins with AND. The result is empty when the list is empty or no filter yields a condition.
 */
using GalraNo.Interfaces.QueueManager.Contracts.Database.ActiveFilters;
using System.Collections.Generic;
using GalraNo.Interfaces.QueueManager.Database.ActiveFilters;

namespace GalraNo.Interfaces.QueueManager.Database.ActiveFilters
{
    public class FilterCollectionWhereBuilder : IFilterCollectionWhereBuilder
    {
        public FilterCollectionWhereBuilder(IFilterWhereBuilderFactory factory)
        {
            // The factory is required, because every filter is turned into a builder through it.
            if (factory == null)
            {
                throw new System.ArgumentNullException("FilterWhereBuilderFactory");
            }

            Factory = factory;
        }

        private IFilterWhereBuilderFactory Factory { get; set; }

        public string GetWhereStatement(List<ActiveFilterSummary> filters)
        {
            string where = string.Empty;
            
            foreach (ActiveFilterSummary summary in filters)
            {
                IFilterWhereBuilder whereBuilder = Factory.CreateFilterWhereBuilder(summary);

                if (whereBuilder.GetWhereStatement() != string.Empty)
                {
                    where += " AND " + whereBuilder.GetWhereStatement() + " ";
                }
            }
            
            return where;
        }
    }
}
