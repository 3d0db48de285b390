/*
 * Reads the newest PKG row from the version table over the given connection and returns its
 * version text. If there is no such row, it returns an empty string.
 */
using GalraNo.Data;
using GalraNo.Interfaces.Installation.Contracts.Configuration;
using GalraNo.Interfaces.Installation.Contracts.Database;

namespace GalraNo.Interfaces.Installation.Database
{
    public class DatabaseVersionReader : RepositoryBase, IDatabaseVersionReader
    {
        public string GetCurrentVersion(DatabaseConnectionInfo connectionInfo)
        {
            // Stores the connection on the base class first, because GetDatabaseClient reads
            // DatabaseConnection. Later calls on this instance keep using it.
            DatabaseConnection = connectionInfo;

            // Sorting by create_timestamp descending makes TOP 1 the most recently created PKG
            // row.
            string sql = @"SELECT TOP 1 * from version 
                        where product_id = 'PKG' 
                        order by create_timestamp desc";

            using (DatabaseClient dbClient = GetDatabaseClient())
            using (SmartDataTable dTable = new SmartDataTable(sql, dbClient))
            {
                if (dTable.Count > 0)
                {
                    return dTable[0]["version"].GetString();
                }
            }

            return string.Empty;
        }
    }
}
