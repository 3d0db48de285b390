/*
 * Contract that produces the WHERE statement text for one filter.
 */
namespace GalraNo.Interfaces.QueueManager.Contracts.Database.ActiveFilters
{
    public interface IFilterWhereBuilder
    {
        string GetWhereStatement();
    }
}
