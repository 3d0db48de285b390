using System.Threading;
using GalraNo.Core;
using GalraNo.Data;

namespace GalraNo.EMR.Lab.BLL
{
    /// <summary>The database that the caller put into this thread's data slots dsn, UID and Password.</summary>
    internal static class LabDatabase
    {
        internal static DatabaseClient Open()
        {
            return new DatabaseClient(InstanceMgr.ProcessInstance, Slot("dsn"), Slot("UID"), Slot("Password"));
        }

        private static string Slot(string name)
        {
            return Thread.GetData(Thread.GetNamedDataSlot(name)) as string;
        }
    }
}
