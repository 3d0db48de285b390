/*
 * Copies database connection settings between the config manager's DatabaseInfo and the
 * installer's DatabaseConnectionInfo, in both directions.
 */
using GalraNo.Interfaces.Installation.Contracts.Configuration;
using static GalraNo.Interfaces.RosettaMgr.ConfigManager;

namespace GalraNo.Interfaces.Installation.Helpers
{
    public class DatabaseHelper
    {
        public static DatabaseInfo GetDatabaseInfoFromConnectionInfo(DatabaseConnectionInfo dbConnection)
        {
            // Arguments are positional (DSN, user name, password, server, database), so this order
            // must match the constructor's parameters or fields swap silently; a null argument
            // throws NullReferenceException.
            return new DatabaseInfo(dbConnection.DSN, dbConnection.Username, dbConnection.Password, dbConnection.Server,
                                    dbConnection.Database);
        }
        public static DatabaseConnectionInfo GetConnectionInfoFromDatabaseInfo(DatabaseInfo databaseInfo)
        {
            // Field names differ between the two types: UserID maps to Username and DatabaseName
            // maps to Database.
            return new DatabaseConnectionInfo
                   {
                       Database = databaseInfo.DatabaseName,
                       DSN = databaseInfo.DSN,
                       Password = databaseInfo.Password,
                       Server = databaseInfo.Server,
                       Username = databaseInfo.UserID
                   };
        }
    }
}
