/*
 * WHERE builder for the formatted date-of-birth filter. It passes the base class's field string
 * and the filter value to DOBWildcardSQLConstructor and returns the fragment it builds.
 */
using GalraNo.Interfaces.QueueManager.Contracts.Database.ActiveFilters;
using GalraNo.Interfaces.QueueManager.Contracts.Database.ActiveFilters.SQLConstructors;

namespace GalraNo.Interfaces.QueueManager.Database.ActiveFilters.WhereBuilder
{
    public class FormattedDOBFilterWhereBuilder : BaseFilterWhereBuilder
    {
        public FormattedDOBFilterWhereBuilder(ActiveFilterSummary filter)
            : base(filter)
        {
            ;
        }

        public override string GetWhereStatement()
        {
            // An unset or empty filter value yields no condition, which the collection builder
            // then skips.
            if (Filter.FilterValue == null || Filter.FilterValue == string.Empty)
            {
                return string.Empty;
            }

            DOBWildcardSQLConstructor where = new DOBWildcardSQLConstructor(GetFieldString(), Filter.FilterValue);
            return where.WhereStatement;
        }
    }
}
