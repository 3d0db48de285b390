using System;
using System.Data;
using System.Data.Common;
using System.Data.Odbc;
using System.Data.SqlClient;

namespace GalraNo.Data.GenericProvider
{
    /// <summary>
    /// Makes the ADO.NET objects of one driver: ODBC (DSN or ODBC connection string) or SqlClient.
    /// </summary>
    public static class ProviderFactory
    {
        public static bool IsOdbc(DatabaseDriver driver)
        {
            return driver == DatabaseDriver.Odbc;
        }

        public static DbConnection CreateConnection(DatabaseDriver driver, string connectionString)
        {
            switch (driver)
            {
                case DatabaseDriver.Odbc:
                    return new OdbcConnection(connectionString);
                case DatabaseDriver.SqlServer:
                    return new SqlConnection(connectionString);
                default:
                    throw new SmartDBException("No provider for database driver " + driver + " is available.");
            }
        }

        public static DbDataAdapter CreateDataAdapter(DatabaseDriver driver)
        {
            return IsOdbc(driver) ? (DbDataAdapter)new OdbcDataAdapter() : new SqlDataAdapter();
        }

        public static DbCommandBuilder CreateCommandBuilder(DatabaseDriver driver, DbDataAdapter adapter)
        {
            return IsOdbc(driver)
                ? (DbCommandBuilder)new OdbcCommandBuilder((OdbcDataAdapter)adapter)
                : new SqlCommandBuilder((SqlDataAdapter)adapter);
        }

        /// <summary>The marker that stands for parameter <paramref name="name"/> in statement text.</summary>
        public static string ParameterMarker(DatabaseDriver driver, string name)
        {
            return IsOdbc(driver) ? "?" : "@" + name.TrimStart('@', ':');
        }

        /// <summary>The connection string for a DSN, with user and password where given.</summary>
        public static string DsnConnectionString(string dsn, string user, string password)
        {
            var b = new OdbcConnectionStringBuilder();
            b["DSN"] = dsn;
            if (!string.IsNullOrEmpty(user))
                b["UID"] = user;
            if (!string.IsNullOrEmpty(password))
                b["PWD"] = password;
            return b.ConnectionString;
        }
    }
}
