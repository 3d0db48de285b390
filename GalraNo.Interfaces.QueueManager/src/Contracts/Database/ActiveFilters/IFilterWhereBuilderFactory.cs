/*
 * Creates the WHERE builder that matches a given active filter summary.
 */
namespace GalraNo.Interfaces.QueueManager.Contracts.Database.ActiveFilters
{
	public interface IFilterWhereBuilderFactory
	{
        IFilterWhereBuilder CreateFilterWhereBuilder(ActiveFilterSummary filter);
    }
}
