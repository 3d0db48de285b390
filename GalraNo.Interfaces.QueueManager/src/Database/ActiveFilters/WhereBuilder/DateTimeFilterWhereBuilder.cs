/*
 * Builds the condition for date-time filters. The base constructor still maps the alias to a table
 * and column, but the statement comes from DateTimeWildcardSQLConstructor, so the base bracketing
 * and quote doubling are bypassed.
 */
using GalraNo.Interfaces.QueueManager.Contracts.Database.ActiveFilters.SQLConstructors;
using GalraNo.Interfaces.QueueManager.Contracts.Database.ActiveFilters;

namespace GalraNo.Interfaces.QueueManager.Database.ActiveFilters.WhereBuilder
{
    public class DateTimeFilterWhereBuilder : BaseFilterWhereBuilder
    {
        public DateTimeFilterWhereBuilder(ActiveFilterSummary filter) : base(filter)
        {            
        }

        public override string GetWhereStatement()
        {
            DateTimeWildcardSQLConstructor sqlConstructor =
                new DateTimeWildcardSQLConstructor(
                    Filter.TableName,
                    Filter.ColumnName, 
                    Filter.FilterValue);

            return sqlConstructor.WhereStatement;
        }
    }
}
