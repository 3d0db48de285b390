using System;
using System.Collections.Generic;
using System.Data.SqlClient;
using System.IO;

namespace GalraNo.Data
{
    /// <summary>
    /// The ODBC data sources set up on this machine (unixODBC's odbc.ini files). A DSN whose driver is a SQL Server
    /// one (FreeTDS, Microsoft's ODBC drivers) is reached through SqlClient at its server, port and database.
    /// </summary>
    internal static class OdbcIni
    {
        /// <summary>The SqlClient connection string for a SQL Server DSN, or null where the DSN is none.</summary>
        public static string SqlServerConnectionString(string dsn, string user, string password)
        {
            if (string.IsNullOrEmpty(dsn))
                return null;
            Dictionary<string, string> entry = Section(DsnFiles(), dsn);
            if (entry == null)
                return null;
            string driver = Get(entry, "Driver") ?? string.Empty;
            Dictionary<string, string> installed = Section(new[] { Path.Combine(SystemFolder(), "odbcinst.ini") }, driver);
            string library = installed == null ? driver : (Get(installed, "Driver") ?? driver);
            if (!IsSqlServer(driver) && !IsSqlServer(library))
                return null;
            string server = Get(entry, "Server") ?? Get(entry, "Servername") ?? Get(entry, "Address") ?? "127.0.0.1";
            string port = Get(entry, "Port");
            var b = new SqlConnectionStringBuilder();
            b.DataSource = string.IsNullOrEmpty(port) || server.Contains(",") ? server : server + "," + port;
            string database = Get(entry, "Database");
            if (!string.IsNullOrEmpty(database))
                b.InitialCatalog = database;
            b.UserID = user ?? Get(entry, "UID") ?? Get(entry, "User") ?? string.Empty;
            b.Password = password ?? Get(entry, "PWD") ?? Get(entry, "Password") ?? string.Empty;
            return b.ConnectionString;
        }

        private static bool IsSqlServer(string driver)
        {
            string d = driver.ToLowerInvariant();
            return d.Contains("tds") || d.Contains("sql server") || d.Contains("msodbcsql") || d.Contains("sqlsrv") || d.Contains("sqlncli");
        }

        private static string SystemFolder()
        {
            return Environment.GetEnvironmentVariable("ODBCSYSINI") ?? "/etc";
        }

        /// <summary>The user's data sources first, then the system's, as unixODBC looks them up.</summary>
        private static IEnumerable<string> DsnFiles()
        {
            string user = Environment.GetEnvironmentVariable("ODBCINI");
            if (!string.IsNullOrEmpty(user))
                yield return user;
            string home = Environment.GetEnvironmentVariable("HOME");
            if (!string.IsNullOrEmpty(home))
                yield return Path.Combine(home, ".odbc.ini");
            yield return Path.Combine(SystemFolder(), "odbc.ini");
        }

        private static string Get(Dictionary<string, string> entry, string key)
        {
            string v;
            return entry.TryGetValue(key, out v) && v.Length > 0 ? v : null;
        }

        private static Dictionary<string, string> Section(IEnumerable<string> files, string name)
        {
            foreach (string file in files)
            {
                if (!File.Exists(file))
                    continue;
                Dictionary<string, string> entry = null;
                foreach (string raw in File.ReadAllLines(file))
                {
                    string line = raw.Trim();
                    if (line.Length == 0 || line[0] == ';' || line[0] == '#')
                        continue;
                    if (line[0] == '[')
                    {
                        if (entry != null)
                            return entry;
                        if (string.Equals(line.Trim('[', ']').Trim(), name, StringComparison.OrdinalIgnoreCase))
                            entry = new Dictionary<string, string>(StringComparer.OrdinalIgnoreCase);
                        continue;
                    }
                    int eq = line.IndexOf('=');
                    if (entry != null && eq > 0)
                        entry[line.Substring(0, eq).Trim()] = line.Substring(eq + 1).Trim();
                }
                if (entry != null)
                    return entry;
            }
            return null;
        }
    }
}
