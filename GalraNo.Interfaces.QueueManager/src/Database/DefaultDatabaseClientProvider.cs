/*
 * Hands out a new DatabaseClient built on InstanceMgr.ProcessInstance each time
 * CreateDatabaseClient is called.
 */
using GalraNo.Core;
using GalraNo.Data;
using GalraNo.Interfaces.QueueManager.Contracts.Database;

namespace GalraNo.Interfaces.QueueManager.Database
{
    public class DefaultDatabaseClientProvider : IDatabaseClientProvider
    {
        public DatabaseClient CreateDatabaseClient()
        {
            return new DatabaseClient(InstanceMgr.ProcessInstance);
        }
    }
}
