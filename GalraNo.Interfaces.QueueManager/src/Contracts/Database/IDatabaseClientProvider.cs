/*
 * Factory contract for obtaining a DatabaseClient.
 */
using GalraNo.Data;

namespace GalraNo.Interfaces.QueueManager.Contracts.Database
{
    public interface IDatabaseClientProvider
    {
        DatabaseClient CreateDatabaseClient();
    }
}
