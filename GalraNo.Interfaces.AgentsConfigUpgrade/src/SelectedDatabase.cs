/*
 * Keeps one shared database selection, created lazily with every connection field empty, which the
 * upgrade manager's DSN constructor replaces. IsSet reports whether a DSN was chosen, and
 * CreateDatabaseInfo converts the selection into ConfigManager's connection type.
 */
using GalraNo.Interfaces.AgentsConfigUpgrade.Contracts;
using GalraNo.Interfaces.RosettaMgr;

namespace GalraNo.Interfaces.AgentsConfigUpgrade
{
    public class SelectedDatabase
    {
        private static readonly object instanceLock = new object();
        private static SelectedDatabase instance = null;

        private SelectedDatabase()
        {
            DatabaseInfo = new DSNConnectionInfo();
        }

        public static SelectedDatabase Instance
        {
            get
            {
                if (instance == null)
                {
                    lock(instanceLock)
                    {
                        if (instance == null)
                        {
                            instance = new SelectedDatabase();
                        }
                    }
                }
                return instance;
            }
        }

        public DSNConnectionInfo DatabaseInfo
        {
            get;
            set;
        }

        /// <summary>
        /// Only the DSN is checked: a null DatabaseInfo or an empty DSN counts as not set, while
        /// empty credentials or server still count as set.
        /// </summary>
        public bool IsSet()
        {
            if (DatabaseInfo == null)
            {
                return false;
            }
            return DatabaseInfo.DSN != string.Empty;
        }

        /// <summary>
        /// Returns null when DatabaseInfo was set to null, so callers must handle that; the fields
        /// are passed in DSN, username, password, server, database order.
        /// </summary>
        public ConfigManager.DatabaseInfo CreateDatabaseInfo()
        {
            if (DatabaseInfo == null)
            {
                return null;
            }
            return new ConfigManager.DatabaseInfo(DatabaseInfo.DSN, DatabaseInfo.Username, DatabaseInfo.Password, DatabaseInfo.Server, DatabaseInfo.Database);
        }
    }
}
