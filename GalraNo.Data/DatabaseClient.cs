using System;
using System.Collections.Generic;
using System.Configuration;
using System.Data;
using System.Data.Common;
using System.Data.Odbc;
using GalraNo.Core;
using GalraNo.Data.GenericProvider;

namespace GalraNo.Data
{
    /// <summary>
    /// One open connection to the database of a program instance: through an ODBC DSN with user and password,
    /// or a driver and connection string. A client built with settings registers them under its instance's
    /// name, so later clients built from the instance alone (or its name) reach the same database; an
    /// instance name nothing registered is looked up in the config's connectionStrings, else taken as a DSN.
    /// </summary>
    public class DatabaseClient : IDisposable
    {
        private static readonly Dictionary<string, Settings> s_Registered = new Dictionary<string, Settings>(StringComparer.OrdinalIgnoreCase);

        private readonly InstanceMgr m_Instance;
        private readonly Settings m_Settings;
        private DbConnection m_Connection;
        private DbConnection m_Translating;
        private DbTransaction m_Transaction;
        private DBDriver m_Driver;
        private TimeZoneDbHelper.Instance m_TimeZoneDbHelper;

        private sealed class Settings
        {
            public DatabaseDriver Driver;
            public string ConnectionString;
            public string Dsn;
            public string User;
            public string Password;
        }

        public DatabaseClient() : this(InstanceMgr.ProcessInstance)
        {
        }

        /// <summary>The database of the instance (or DSN) of that name.</summary>
        public DatabaseClient(string instanceName)
            : this(InstanceFor(instanceName), Lookup(instanceName, true))
        {
        }

        public DatabaseClient(InstanceMgr instance)
            : this(instance, Lookup(instance == null ? null : instance.Name, false))
        {
        }

        public DatabaseClient(InstanceMgr instance, string dsn)
            : this(instance, dsn, null, null)
        {
        }

        public DatabaseClient(InstanceMgr instance, string dsn, string user, string password)
            : this(instance, Register(instance, ForDsn(dsn, user, password)))
        {
        }

        public DatabaseClient(InstanceMgr instance, DatabaseDriver driver, string connectionString)
            : this(instance, Register(instance, FromConnectionString(driver, connectionString)))
        {
        }

        private DatabaseClient(InstanceMgr instance, Settings settings)
        {
            m_Instance = instance;
            m_Settings = settings;
            SmartCommandTimeout = 30;
            try
            {
                m_Connection = ProviderFactory.CreateConnection(settings.Driver, settings.ConnectionString);
                m_Connection.Open();
            }
            catch (DbException ex)
            {
                if (m_Connection != null)
                    m_Connection.Dispose();
                m_Connection = null;
                throw new SmartDBException(ex.Message, ex);
            }
        }

        #region Settings

        private static InstanceMgr InstanceFor(string name)
        {
            InstanceMgr p = InstanceMgr.ProcessInstance;
            return p != null && string.Equals(p.Name, name, StringComparison.OrdinalIgnoreCase) ? p : new InstanceMgr(name);
        }

        private static Settings Register(InstanceMgr instance, Settings settings)
        {
            if (instance != null && instance.Name != null)
            {
                lock (s_Registered)
                    s_Registered[instance.Name] = settings;
            }
            return settings;
        }

        private static Settings Lookup(string name, bool nameMayBeDsn)
        {
            if (name != null)
            {
                lock (s_Registered)
                {
                    Settings s;
                    if (s_Registered.TryGetValue(name, out s))
                        return s;
                }
                ConnectionStringSettings cs = ConfigurationManager.ConnectionStrings[name];
                if (cs != null)
                {
                    DatabaseDriver driver = string.IsNullOrEmpty(cs.ProviderName) || cs.ProviderName.IndexOf("Odbc", StringComparison.OrdinalIgnoreCase) >= 0
                        ? DatabaseDriver.Odbc : DatabaseDriver.SqlServer;
                    return FromConnectionString(driver, cs.ConnectionString);
                }
                if (nameMayBeDsn)
                    return ForDsn(name, null, null);
            }
            throw new SmartDBException("No database is set up for instance '" + name + "'.");
        }

        /// <summary>A DSN's settings: SqlClient where odbc.ini gives it a SQL Server driver, else ODBC.</summary>
        private static Settings ForDsn(string dsn, string user, string password)
        {
            string sql = OdbcIni.SqlServerConnectionString(dsn, user, password);
            return new Settings
            {
                Driver = sql == null ? DatabaseDriver.Odbc : DatabaseDriver.SqlServer,
                Dsn = dsn,
                User = user,
                Password = password,
                ConnectionString = sql ?? ProviderFactory.DsnConnectionString(dsn, user, password)
            };
        }

        private static Settings FromConnectionString(DatabaseDriver driver, string connectionString)
        {
            var s = new Settings { Driver = driver, ConnectionString = connectionString };
            var b = new DbConnectionStringBuilder(driver == DatabaseDriver.Odbc);
            try
            {
                b.ConnectionString = connectionString;
            }
            catch (ArgumentException)
            {
            }
            s.Dsn = Pick(b, "DSN", "Data Source", "Server");
            s.User = Pick(b, "UID", "User ID", "User");
            s.Password = Pick(b, "PWD", "Password");
            return s;
        }

        private static string Pick(DbConnectionStringBuilder b, params string[] keys)
        {
            foreach (string k in keys)
            {
                object v;
                if (b.TryGetValue(k, out v))
                    return Convert.ToString(v);
            }
            return null;
        }

        #endregion

        #region Properties

        public InstanceMgr InstanceMgr
        {
            get { return m_Instance; }
        }

        public bool IsConnected
        {
            get { return m_Connection != null && m_Connection.State == ConnectionState.Open; }
        }

        /// <summary>
        /// The open connection; on a PostgreSQL DSN, one whose commands run their T-SQL through the translation (LINQ to
        /// SQL's DataContext and the other callers that make their own commands on it).
        /// </summary>
        public DbConnection DBConnection
        {
            get
            {
                if (m_Translating == null && m_Connection != null && DBType == DatabaseType.PostgreSQL)
                    m_Translating = new TSqlConnection(m_Connection);
                return m_Translating ?? m_Connection;
            }
        }

        /// <summary>The provider's own open connection (DBDriver's commands and data adapters are the provider's).</summary>
        internal DbConnection ProviderConnection
        {
            get { return m_Connection; }
        }

        public string ConnectionString
        {
            get { return m_Settings.ConnectionString; }
        }

        public string DataSourceName
        {
            get { return m_Settings.Dsn; }
        }

        public string NGUserName
        {
            get { return m_Settings.User; }
        }

        public string NGPassword
        {
            get { return m_Settings.Password; }
        }

        public string NGDatabase
        {
            get { return m_Connection == null ? null : m_Connection.Database; }
        }

        public string NGServerName
        {
            get { return m_Connection == null ? null : m_Connection.DataSource; }
        }

        public DatabaseDriver DBDriverType
        {
            get { return m_Settings.Driver; }
        }

        /// <summary>Another connection with this client's settings.</summary>
        internal DatabaseClient OpenAnother()
        {
            return new DatabaseClient(m_Instance, m_Settings);
        }

        public DBDriver DBDriver
        {
            get { return m_Driver ?? (m_Driver = new DBDriver(this)); }
        }

        /// <summary>Loads the client's driver helper now (DBDriver; it is otherwise made when first asked for).</summary>
        public DBDriver LoadProvider()
        {
            return DBDriver;
        }

        /// <summary>The server's kind, from the ODBC driver's name (SqlClient is always SQL Server).</summary>
        public DatabaseType DBType
        {
            get
            {
                if (m_Settings.Driver == DatabaseDriver.SqlServer)
                    return DatabaseType.SqlServer;
                if (m_Settings.Driver != DatabaseDriver.Odbc)
                    return DatabaseType.Oracle;
                string driver = ((OdbcConnection)m_Connection).Driver ?? string.Empty;
                driver = driver.ToLowerInvariant();
                if (driver.Contains("sqora") || driver.Contains("oracle"))
                    return DatabaseType.Oracle;
                if (driver.Contains("sqlsrv") || driver.Contains("msodbcsql") || driver.Contains("sqlncli") || driver.Contains("tdsodbc"))
                    return DatabaseType.SqlServer;
                if (driver.Contains("psqlodbc"))
                    return DatabaseType.PostgreSQL;
                if (driver.Contains("db2"))
                    return DatabaseType.DB2;
                return DatabaseType.Unknown;
            }
        }

        public bool IsOracleDB
        {
            get { return DBType == DatabaseType.Oracle; }
        }

        /// <summary>Seconds each statement may run.</summary>
        public int SmartCommandTimeout { get; set; }

        public TimeZoneDbHelper.Instance TimeZoneDbHelper
        {
            get { return m_TimeZoneDbHelper ?? (m_TimeZoneDbHelper = new TimeZoneDbHelper.Instance(this)); }
        }

        internal DbTransaction CurrentTransaction
        {
            get { return m_Transaction; }
        }

        #endregion

        #region Transactions

        public void BeginSmartTransaction()
        {
            BeginSmartTransaction(IsolationLevel.ReadCommitted);
        }

        public void BeginSmartTransaction(IsolationLevel isolationLevel)
        {
            if (m_Transaction != null)
                throw new SmartDBException("A transaction is already open on this client.");
            try
            {
                m_Transaction = Connection.BeginTransaction(isolationLevel);
            }
            catch (DbException ex)
            {
                throw new SmartDBException(ex.Message, ex);
            }
        }

        public void CommitSmartTransaction()
        {
            EndTransaction(true);
        }

        public void RollbackSmartTransaction()
        {
            // Callers roll back in their error handlers also when the failure came before the
            // transaction began (050 InclExcL.AddPatientToInclList): then there is nothing to undo.
            if (m_Transaction == null)
                return;
            EndTransaction(false);
        }

        private void EndTransaction(bool commit)
        {
            if (m_Transaction == null)
                throw new SmartDBException("No transaction is open on this client.");
            try
            {
                if (commit)
                    m_Transaction.Commit();
                else
                    m_Transaction.Rollback();
            }
            catch (DbException ex)
            {
                throw new SmartDBException(ex.Message, ex);
            }
            finally
            {
                m_Transaction.Dispose();
                m_Transaction = null;
            }
        }

        #endregion

        #region Statements

        private DbConnection Connection
        {
            get
            {
                if (m_Connection == null)
                    throw new ObjectDisposedException("DatabaseClient");
                return m_Connection;
            }
        }

        public DBCommand CreateDBCommand(string commandText, params SmartParam[] parameters)
        {
            DbCommand cmd = Connection.CreateCommand();
            cmd.CommandText = DBType == DatabaseType.PostgreSQL ? SqlText.ForPostgreSql(commandText) : commandText;
            cmd.CommandTimeout = SmartCommandTimeout;
            cmd.Transaction = m_Transaction;
            var command = new DBCommand(m_Settings.Driver, cmd);
            command.Bind(parameters);
            return command;
        }

        public int ExecuteNonQuery(string commandText, params SmartParam[] parameters)
        {
            using (DBCommand cmd = CreateDBCommand(commandText, parameters))
                return cmd.ExecuteNonQuery();
        }

        public int ExecuteNonQuery(CommandSql command)
        {
            return ExecuteNonQuery(command.CommandText, command.ParameterCollection.ToArray());
        }

        public int ExecuteStoredProcedure(string procedureName, params SmartParam[] parameters)
        {
            using (DBCommand cmd = CreateDBCommand(procedureName, parameters))
                return cmd.ExecuteNonQuery();
        }

        /// <summary>The first column of the first row as a number (counts and sums); 0 where there is none.</summary>
        public decimal ExecuteScalar(string commandText, params SmartParam[] parameters)
        {
            object v;
            using (DBCommand cmd = CreateDBCommand(commandText, parameters))
                v = cmd.ExecuteScalar();
            return v == null || v == DBNull.Value ? 0m : Convert.ToDecimal(v);
        }

        /// <summary>The first column of the first row; a null value where there is no row.</summary>
        public SmartValue ExecuteSmartValue(string commandText, params SmartParam[] parameters)
        {
            object v;
            using (DBCommand cmd = CreateDBCommand(commandText, parameters))
                v = cmd.ExecuteScalar();
            return new SmartValue(v);
        }

        public IDataReader Query(string commandText, CommandBehavior behavior, params SmartParam[] parameters)
        {
            DBCommand cmd = CreateDBCommand(commandText, parameters);
            return cmd.ExecuteReader(behavior);
        }

        /// <summary>The database server's current date and time.</summary>
        internal DateTime ServerNow()
        {
            using (DBCommand cmd = CreateDBCommand(DBType == DatabaseType.Oracle ? "SELECT SYSDATE FROM dual" : "SELECT CURRENT_TIMESTAMP"))
                return Convert.ToDateTime(cmd.ExecuteScalar());
        }

        #endregion

        public void Dispose()
        {
            if (m_Transaction != null)
            {
                try
                {
                    m_Transaction.Rollback();
                }
                catch (DbException)
                {
                }
                m_Transaction.Dispose();
                m_Transaction = null;
            }
            if (m_Connection != null)
            {
                m_Connection.Dispose();
                m_Connection = null;
                m_Translating = null;
            }
        }
    }
}
