using GalraNo.Core;
using GalraNo.Data;
using Xunit;

namespace GalraNo.Hie.Gateway.Tests
{
    /// <summary>The local database (db/setup.sh: DSN Interface58UD2) as the process instance.</summary>
    internal static class Database
    {
        private static readonly object s_Lock = new object();

        public static void Ready()
        {
            lock (s_Lock)
            {
                if (InstanceMgr.ProcessInstance != null)
                    return;
                var instance = new InstanceMgr("GalraNo.Hie.Gateway.Tests");
                InstanceMgr.InitializeProcessInstance(instance);
                new DatabaseClient(instance, "Interface58UD2", "testuser", "<password>").Dispose();
            }
        }

        public static DatabaseClient Open()
        {
            return new DatabaseClient(InstanceMgr.ProcessInstance);
        }
    }

    [CollectionDefinition("Database")]
    public class DatabaseCollection
    {
    }
}
