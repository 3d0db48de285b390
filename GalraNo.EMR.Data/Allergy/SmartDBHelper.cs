using System.Collections.Generic;
using GalraNo.Core;
using GalraNo.Data;

namespace GalraNo.EMR.Data
{
    /// <summary>One shared reader per record type: opens the database and reads the records that match the input record.</summary>
    public class SmartDBHelper<T, TKey> : System.IDisposable where T : ISmartDBRecord<T>
    {
        private static readonly SmartDBHelper<T, TKey> s_instance = new SmartDBHelper<T, TKey>();
        public static SmartDBHelper<T, TKey> Instance { get { return s_instance; } }

        public List<T> ReadTable(T input)
        {
            using (DatabaseClient client = new DatabaseClient(InstanceMgr.ProcessInstance))
            {
                return input.ReadTable(client);
            }
        }

        /// <summary>Each read opens and closes its own connection, so there is nothing to release.</summary>
        public void Dispose()
        {
        }
    }
}
