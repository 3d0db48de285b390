using GalraNo.Core;
using GalraNo.Data;

namespace GalraNo.Epm.SystemForms.Tests
{
    // The parts reach the database through InstanceMgr.ProcessInstance: register the local DSN (db/setup.sh) under it.
    internal static class Database
    {
        private static readonly object s_Lock = new object();

        public static DatabaseClient Open()
        {
            lock (s_Lock)
            {
                if (InstanceMgr.ProcessInstance == null)
                    InstanceMgr.InitializeProcessInstance(new InstanceMgr("GalraNo.Epm.SystemForms.Tests"));
                return new DatabaseClient(InstanceMgr.ProcessInstance, "Interface58UD2", "testuser", "<password>");
            }
        }

        public static void Run(string sql, params SmartParam[] args)
        {
            using (DatabaseClient db = Open())
                db.ExecuteNonQuery(sql, args);
        }
    }
}
