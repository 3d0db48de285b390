using GalraNo.Core;

namespace GalraNo.Data
{
    /// <summary>
    /// Time-zone support of a database. This client keeps every time in the database server's own zone:
    /// time zones are not enabled, and ServerDateTime values carry reference id 0.
    /// </summary>
    public class TimeZoneDbHelper
    {
        private static TimeZoneDbHelper s_Instance;
        private readonly DatabaseClient m_Client;

        internal TimeZoneDbHelper(DatabaseClient client)
        {
            m_Client = client;
        }

        /// <summary>The helper made by the last CreateInstance; null before.</summary>
        public static TimeZoneDbHelper Instance
        {
            get { return s_Instance; }
        }

        public static TimeZoneDbHelper DefaultHelper
        {
            get { return s_Instance; }
        }

        public static TimeZoneDbHelper CreateInstance(InstanceMgr instance, string dsn, string user, string password)
        {
            return s_Instance = new DatabaseClient(instance, dsn, user, password).TimeZoneDbHelper;
        }

        public static TimeZoneDbHelper CreateInstance(InstanceMgr instance, DatabaseDriver driver, string connectionString)
        {
            return s_Instance = new DatabaseClient(instance, driver, connectionString).TimeZoneDbHelper;
        }

        public DatabaseClient DatabaseClient
        {
            get { return m_Client; }
        }

        public bool TimeZonesEnabled
        {
            get { return false; }
        }
    }
}
