using System;
using System.Collections.Generic;
using System.IO;

namespace GalraNo.GaldaRel.Data
{
    /// <summary>
    /// How a configuration reaches one ODBC data source: its DSN name and credentials, and whether it is
    /// the portal server's database.
    /// </summary>
    [Serializable]
    public class OdbcDataSourceEntry
    {
        public OdbcDataSourceEntry()
        {
            Dsn = string.Empty;
            Uid = string.Empty;
            Password = string.Empty;
        }

        public string Dsn { get; set; }

        public string Uid { get; set; }

        public string Password { get; set; }

        public bool IsPortalServerDB { get; set; }

        public bool IsProductionDatabase { get; set; }

        public override string ToString()
        {
            return Dsn;
        }
    }

    /// <summary>
    /// One ODBC data source of this machine as the configurations select and use it: the entry plus the
    /// database and server it names and the selection flags of the configuration screens.
    /// </summary>
    [Serializable]
    public class OdbcDataSource : OdbcDataSourceEntry, ICloneable
    {
        public OdbcDataSource()
        {
            DatabaseName = string.Empty;
            DatabaseServer = string.Empty;
        }

        public OdbcDataSource(string dsn)
            : this()
        {
            Dsn = dsn;
        }

        public OdbcDataSource(string dsn, string uid, string password)
            : this(dsn)
        {
            Uid = uid;
            Password = password;
        }

        public OdbcDataSource(string dsn, string uid, string password, string databaseType)
            : this(dsn, uid, password)
        {
            DatabaseType = databaseType;
        }

        /// <summary>A copy of another data source's settings.</summary>
        public OdbcDataSource(OdbcDataSource src)
            : this()
        {
            if (src == null)
                return;
            Dsn = src.Dsn;
            Uid = src.Uid;
            Password = src.Password;
            IsPortalServerDB = src.IsPortalServerDB;
            DatabaseName = src.DatabaseName;
            DatabaseServer = src.DatabaseServer;
            UseWindowsAuthentication = src.UseWindowsAuthentication;
            IsProductionDatabase = src.IsProductionDatabase;
            IsSelected = src.IsSelected;
            Description = src.Description;
            DatabaseType = src.DatabaseType;
        }

        public string DatabaseName { get; set; }

        public string DatabaseServer { get; set; }

        public bool UseWindowsAuthentication { get; set; }

        public bool IsSelected { get; set; }

        /// <summary>The data source's description, as its ODBC entry gives it.</summary>
        public string Description { get; set; }

        /// <summary>The ODBC driver the data source uses.</summary>
        public string DatabaseType { get; set; }

        public object Clone()
        {
            return new OdbcDataSource(this);
        }
    }

    /// <summary>
    /// The ODBC data sources set up on this machine, keyed by upper-case DSN name; an unknown name gives
    /// null. Read from the registry's ODBC.INI on Windows and from the odbc.ini files elsewhere.
    /// </summary>
    [Serializable]
    public class OdbcDataSourceDictionary : Dictionary<string, OdbcDataSource>
    {
        public OdbcDataSourceDictionary()
            : base(StringComparer.OrdinalIgnoreCase)
        {
            try
            {
                if (Environment.OSVersion.Platform == PlatformID.Win32NT)
                {
                    LoadRegistry(Microsoft.Win32.Registry.LocalMachine);
                    LoadRegistry(Microsoft.Win32.Registry.CurrentUser);
                }
                else
                {
                    LoadIniFile(Environment.GetEnvironmentVariable("ODBCSYSINI") != null
                        ? Path.Combine(Environment.GetEnvironmentVariable("ODBCSYSINI"), "odbc.ini") : "/etc/odbc.ini");
                    LoadIniFile(Environment.GetEnvironmentVariable("ODBCINI"));
                    string home = Environment.GetEnvironmentVariable("HOME");
                    if (!string.IsNullOrEmpty(home))
                        LoadIniFile(Path.Combine(home, ".odbc.ini"));
                }
            }
            catch
            {
                // A machine whose data sources can't be read offers none.
            }
        }

        public new OdbcDataSource this[string dsn]
        {
            get
            {
                OdbcDataSource ds;
                if (dsn != null && TryGetValue(dsn.Trim(), out ds))
                    return ds;
                return null;
            }
            set
            {
                base[dsn.Trim().ToUpper()] = value;
            }
        }

        /// <summary>How many of the data sources are selected.</summary>
        public int NumberSelected
        {
            get
            {
                int n = 0;
                foreach (OdbcDataSource ds in Values)
                    if (ds.IsSelected)
                        n++;
                return n;
            }
        }

        private void AddSource(string dsn, string database, string server, string description, string driver)
        {
            OdbcDataSource ds = new OdbcDataSource(dsn);
            ds.DatabaseName = database ?? string.Empty;
            ds.DatabaseServer = server ?? string.Empty;
            ds.Description = description ?? string.Empty;
            ds.DatabaseType = driver ?? string.Empty;
            base[dsn.Trim().ToUpper()] = ds;
        }

        private void LoadRegistry(Microsoft.Win32.RegistryKey root)
        {
            using (Microsoft.Win32.RegistryKey sources = root.OpenSubKey(@"Software\ODBC\ODBC.INI\ODBC Data Sources"))
            {
                if (sources == null)
                    return;
                foreach (string dsn in sources.GetValueNames())
                {
                    using (Microsoft.Win32.RegistryKey key = root.OpenSubKey(@"Software\ODBC\ODBC.INI\" + dsn))
                    {
                        AddSource(dsn,
                            key == null ? null : Convert.ToString(key.GetValue("Database")),
                            key == null ? null : Convert.ToString(key.GetValue("Server")),
                            key == null ? null : Convert.ToString(key.GetValue("Description")),
                            Convert.ToString(sources.GetValue(dsn)));
                    }
                }
            }
        }

        private void LoadIniFile(string path)
        {
            if (string.IsNullOrEmpty(path) || !File.Exists(path))
                return;
            string section = null;
            string database = null;
            string server = null;
            string description = null;
            string driver = null;
            foreach (string raw in File.ReadAllLines(path))
            {
                string line = raw.Trim();
                if (line.Length == 0 || line.StartsWith("#") || line.StartsWith(";"))
                    continue;
                if (line.StartsWith("[") && line.EndsWith("]"))
                {
                    if (section != null && !section.Equals("ODBC Data Sources", StringComparison.OrdinalIgnoreCase) && !section.Equals("ODBC", StringComparison.OrdinalIgnoreCase))
                        AddSource(section, database, server, description, driver);
                    section = line.Substring(1, line.Length - 2).Trim();
                    database = null;
                    server = null;
                    description = null;
                    driver = null;
                    continue;
                }
                int eq = line.IndexOf('=');
                if (eq <= 0)
                    continue;
                string key = line.Substring(0, eq).Trim();
                string val = line.Substring(eq + 1).Trim();
                if (key.Equals("Database", StringComparison.OrdinalIgnoreCase))
                    database = val;
                else if (key.Equals("Servername", StringComparison.OrdinalIgnoreCase) || key.Equals("Server", StringComparison.OrdinalIgnoreCase))
                    server = val;
                else if (key.Equals("Description", StringComparison.OrdinalIgnoreCase))
                    description = val;
                else if (key.Equals("Driver", StringComparison.OrdinalIgnoreCase))
                    driver = val;
            }
            if (section != null && !section.Equals("ODBC Data Sources", StringComparison.OrdinalIgnoreCase) && !section.Equals("ODBC", StringComparison.OrdinalIgnoreCase))
                AddSource(section, database, server, description, driver);
        }
    }
}
