/*
 * Picks the WHERE builder for a filter, testing in order. The "AutoMatch Level" and "Select"
 * aliases get a builder that yields nothing, and any DateTime-typed field gets the date-time
 * builder. The "DOB_Formatted" alias gets the partial date-of-birth builder, and everything else
 * gets the base builder.
 */
using GalraNo.Interfaces.QueueManager.Contracts.Database.ActiveFilters;
using GalraNo.Interfaces.QueueManager.Database.ActiveFilters.WhereBuilder;

namespace GalraNo.Interfaces.QueueManager.Database.ActiveFilters
{
    public class FilterWhereBuilderFactory : IFilterWhereBuilderFactory
    {
        public IFilterWhereBuilder CreateFilterWhereBuilder(ActiveFilterSummary filter)
        {
            if (filter.FieldAlias == "AutoMatch Level"
                || filter.FieldAlias == "Select")
            {
                return new NullFilterWhereBuilder();
            }

            if (filter.DataType == typeof(System.DateTime))
            {
                return new DateTimeFilterWhereBuilder(filter);
            }

            if (filter.FieldAlias == "DOB_Formatted")
            {
                return new FormattedDOBFilterWhereBuilder(filter);
            }

            return new BaseFilterWhereBuilder(filter);
        }
    }
}
