using System;
using GalraNo.Core;
using GalraNo.Data;
using GalraNo.GaldaRel.Data;

namespace GalraNo.NextMD.Data
{
    /// <summary>
    /// The schema version of a client or portal server database (table nextmd_db_version); an empty
    /// VersionNumber where the database holds none.
    /// </summary>
    [Serializable]
    public class NextMDDBSchemaVersion
    {
        public NextMDDBSchemaVersion()
        {
            VersionNumber = string.Empty;
        }

        public NextMDDBSchemaVersion(string versionNumber)
        {
            VersionNumber = versionNumber ?? string.Empty;
        }

        public string VersionNumber { get; set; }

        public override string ToString()
        {
            return VersionNumber;
        }
    }

    /// <summary>
    /// A connection to a client database (or to the portal server database) through the ODBC data
    /// source a configuration names.
    /// </summary>
    public class ClientDatabaseConnection : DatabaseClient
    {
        private readonly bool m_IsServerDB;
        private readonly string m_LogTargetName;
        private NextMDDBSchemaVersion m_Version;

        /// <summary>The database of this process.</summary>
        public ClientDatabaseConnection()
            : base()
        {
            m_LogTargetName = string.Empty;
        }

        public ClientDatabaseConnection(OdbcDataSource dsn)
            : this(dsn, dsn.IsPortalServerDB, string.Empty)
        {
        }

        /// <summary>A connection of its own to the database another connection is open on (for a worker task).</summary>
        public ClientDatabaseConnection(ClientDatabaseConnection other)
            : this(new OdbcDataSource(other.DataSourceName, other.NGUserName, other.NGPassword), other.IsNextMDServerDB, other.LogTargetName)
        {
        }

        /// <summary>The data source a configuration provider's entry names (ConnectionInformation).</summary>
        public ClientDatabaseConnection(OdbcDataSourceEntry entry)
            : this(entry as OdbcDataSource ?? new OdbcDataSource(entry.Dsn, entry.Uid, entry.Password), entry.IsPortalServerDB, string.Empty)
        {
        }

        public ClientDatabaseConnection(OdbcDataSource dsn, bool isServerDB)
            : this(dsn, isServerDB, string.Empty)
        {
        }

        public ClientDatabaseConnection(OdbcDataSource dsn, bool isServerDB, string logTargetName)
            : base(new InstanceMgr(dsn.Dsn), dsn.Dsn,
                   dsn.UseWindowsAuthentication || string.IsNullOrEmpty(dsn.Uid) ? null : dsn.Uid,
                   dsn.UseWindowsAuthentication || string.IsNullOrEmpty(dsn.Uid) ? null : dsn.Password)
        {
            m_IsServerDB = isServerDB;
            m_LogTargetName = logTargetName ?? string.Empty;
            IsProductionDB = dsn.IsProductionDatabase;
        }

        /// <summary>A connection under the given process instance; enableLogging names the
        /// instance as the log target.</summary>
        public ClientDatabaseConnection(OdbcDataSource dsn, bool isServerDB, InstanceMgr instance, bool enableLogging)
            : base(instance, dsn.Dsn,
                   dsn.UseWindowsAuthentication || string.IsNullOrEmpty(dsn.Uid) ? null : dsn.Uid,
                   dsn.UseWindowsAuthentication || string.IsNullOrEmpty(dsn.Uid) ? null : dsn.Password)
        {
            m_IsServerDB = isServerDB;
            m_LogTargetName = enableLogging ? instance.Name : string.Empty;
            IsProductionDB = dsn.IsProductionDatabase;
        }

        /// <summary>The first column of the first row a query gives; null where it gives none.</summary>
        public object GetScalar(string sql, params SmartParam[] parms)
        {
            using (System.Data.IDataReader reader = Query(sql, System.Data.CommandBehavior.Default, parms))
            {
                return reader.Read() && !reader.IsDBNull(0) ? reader.GetValue(0) : null;
            }
        }

        /// <summary>True where the data source is marked as the site's production database.</summary>
        public bool IsProductionDB { get; private set; }

        /// <summary>True for the portal server's own database.</summary>
        public bool IsNextMDServerDB
        {
            get { return m_IsServerDB; }
        }

        /// <summary>The same as IsNextMDServerDB, under the name the GaldaRel files use.</summary>
        public bool IsGaldaRelServerDB
        {
            get { return m_IsServerDB; }
        }

        public string LogTargetName
        {
            get { return m_LogTargetName; }
        }

        /// <summary>The database's schema version, read once per connection.</summary>
        public NextMDDBSchemaVersion Version
        {
            get
            {
                if (m_Version == null)
                {
                    string version = string.Empty;
                    try
                    {
                        if (DoesTableExist("nextmd_db_version"))
                            version = Convert.ToString(ExecuteSmartValue("SELECT MAX(version_number) FROM nextmd_db_version").Value);
                    }
                    catch (SmartDBException)
                    {
                        version = string.Empty;
                    }
                    m_Version = new NextMDDBSchemaVersion(version);
                }
                return m_Version;
            }
        }

        /// <summary>The connection's database details (its schema Version) under the name the heartbeat reads them by.</summary>
        public ClientDatabaseConnection DatabaseAttributes
        {
            get { return this; }
        }

        public bool DoesTableExist(string tableName)
        {
            return ExecuteScalar("SELECT COUNT(*) FROM information_schema.tables WHERE LOWER(table_name) = LOWER(@table_name)",
                new SmartParam("@table_name", tableName)) > 0;
        }

        /// <summary>True where a function or procedure of that name is in the database.</summary>
        public bool DoesFunctionExist(string functionName)
        {
            return ExecuteScalar("SELECT COUNT(*) FROM information_schema.routines WHERE LOWER(routine_name) = LOWER(@routine_name)",
                new SmartParam("@routine_name", functionName)) > 0;
        }

        public bool DoesColumnExist(string tableName, string columnName)
        {
            return ExecuteScalar("SELECT COUNT(*) FROM information_schema.columns WHERE LOWER(table_name) = LOWER(@table_name) AND LOWER(column_name) = LOWER(@column_name)",
                new SmartParam("@table_name", tableName), new SmartParam("@column_name", columnName)) > 0;
        }
    }
}
