using GalraNo.Core;

namespace GalraNo.Data
{
    /// <summary>
    /// Time-zone support of a database. This client keeps every time in the database server's own zone:
    /// time zones are not enabled, and ServerDateTime values carry reference id 0.
    /// </summary>
    public static class TimeZoneDbHelper
    {
        private static Instance s_Default;

        /// <summary>Whether the process's database keeps times by zone.</summary>
        public static bool TimeZonesEnabled
        {
            get { return false; }
        }

        /// <summary>The helper made by the last CreateInstance; null before.</summary>
        public static Instance DefaultHelper
        {
            get { return s_Default; }
        }

        public static Instance CreateInstance(InstanceMgr instance, string dsn, string user, string password)
        {
            return s_Default = new DatabaseClient(instance, dsn, user, password).TimeZoneDbHelper;
        }

        public static Instance CreateInstance(InstanceMgr instance, DatabaseDriver driver, string connectionString)
        {
            return s_Default = new DatabaseClient(instance, driver, connectionString).TimeZoneDbHelper;
        }

        /// <summary>The time-zone helper of one database connection.</summary>
        public class Instance
        {
            private readonly DatabaseClient m_Client;

            internal Instance(DatabaseClient client)
            {
                m_Client = client;
            }

            public DatabaseClient DatabaseClient
            {
                get { return m_Client; }
            }

            public bool TimeZonesEnabled
            {
                get { return false; }
            }

            /// <summary>The server's own time zone (its Olson name where the system gives one).</summary>
            public string LocalOlsonZoneName
            {
                get { return System.TimeZoneInfo.Local.Id; }
            }

            /// <summary>
            /// The UTC time in the named zone and that zone's short name at that time (its daylight
            /// or standard name).
            /// </summary>
            public void GetLocalizedInfo(System.DateTime utcTime, string olsonZoneName, ref System.DateTime localTime, ref string zoneShortName)
            {
                var zone = System.TimeZoneInfo.FindSystemTimeZoneById(olsonZoneName);
                localTime = System.TimeZoneInfo.ConvertTimeFromUtc(System.DateTime.SpecifyKind(utcTime, System.DateTimeKind.Utc), zone);
                zoneShortName = zone.IsDaylightSavingTime(localTime) ? zone.DaylightName : zone.StandardName;
            }
        }
    }
}
