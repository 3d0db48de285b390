/*
 * Compares the database version, read through an injected reader, with the version this installer
 * expects.
 */
using System;
using GalraNo.Interfaces.Installation.Contracts.Configuration;
using GalraNo.Interfaces.Installation.Contracts.Database;

namespace GalraNo.Interfaces.Installation.Database
{
    public class DatabaseVersionChecker : IDatabaseVersionChecker
    {
        private IDatabaseVersionReader DBVersionReader { get; set; }
        private readonly string CurrentVersion = "5.8.2";

        public DatabaseVersionChecker(IDatabaseVersionReader dbReader)
        {
            if (dbReader == null)
            {
                throw new ArgumentNullException("IDatabaseVersionReader");
            }

            DBVersionReader = dbReader;
        }

        public bool CheckVersionIsUpToDate(DatabaseConnectionInfo connectionInfo)
        {
            var databaseVersion = DBVersionReader.GetCurrentVersion(connectionInfo);
            return databaseVersion.StartsWith(CurrentVersion);
        }

        public string GetVersionString()
        {
            // Returns the expected version, not the one read from the database.
            return CurrentVersion;
        }
    }
}
