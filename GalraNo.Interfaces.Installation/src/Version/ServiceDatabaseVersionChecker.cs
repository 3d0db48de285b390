/*
 * Checks whether the database used by an installed service is at the expected version. The install
 * path is turned into the path of the manager config file there. The config repository reads the
 * database settings from that file, and DatabaseHelper converts them into connection info for the
 * injected version checker.
 */
using System;
using GalraNo.Interfaces.Installation.Contracts.Database;
using GalraNo.Interfaces.Installation.Contracts.RosettaConfig;
using GalraNo.Interfaces.Installation.Contracts.Version;
using GalraNo.Interfaces.Installation.Helpers;
using static GalraNo.Interfaces.RosettaMgr.ConfigManager;
using GalraNo.Interfaces.Installation.Contracts.Configuration;

namespace GalraNo.Interfaces.Installation.Version
{
    public class ServiceDatabaseVersionChecker : IServiceDatabaseVersionChecker
    {
        public ServiceDatabaseVersionChecker(IRosettaConfigDatabaseRepository configRepository, IDatabaseVersionChecker databaseVersionChecker)
        {
            // Both dependencies are required; a null one fails at construction rather than on
            // first use.
            if (configRepository == null)
            {
                throw new ArgumentNullException("RosettaConfigDatabaseRepository");
            }
            if (databaseVersionChecker == null)
            {
                throw new ArgumentNullException("DatabaseVersionChecker");
            }

            ConfigRepository = configRepository;
            DatabaseVersionChecker = databaseVersionChecker;
        }

        private IRosettaConfigDatabaseRepository ConfigRepository { get; set; }
        private IDatabaseVersionChecker DatabaseVersionChecker { get; set; }

        public bool CheckVersionIsUpToDate(string installPath)
        {
            // The file checked is ConfigFileHelper's manager config name joined onto installPath,
            // so installPath has to be the service's install directory.
            string configFilePath = GetConfigFilePath(installPath);
            DatabaseConnectionInfo dbConnectionInfo = GetConnectionInfoFromConfigFilePath(configFilePath);

            return DatabaseVersionChecker.CheckVersionIsUpToDate(dbConnectionInfo);
        }

        public string GetVersionString()
        {
            // Delegates without any connection, so the string depends only on the injected
            // checker.
            return DatabaseVersionChecker.GetVersionString();
        }

        private string GetConfigFilePath(string installPath)
        {
            return ConfigFileHelper.CreateFullConfigPath(installPath);
        }

        private DatabaseConnectionInfo GetConnectionInfoFromConfigFilePath(string configFilePath)
        {
            DatabaseInfo databaseInfo = GetDatabaseInfoFromConfigFilePath(configFilePath);
            // A missing result becomes an exception that names the config path, so callers get a
            // thrown Exception instead of a false result.
            if (databaseInfo == null)
            {
                throw new Exception("Unable to retrieve Database Info from Config Path: " + configFilePath);
            }
            return DatabaseHelper.GetConnectionInfoFromDatabaseInfo(databaseInfo);
        }


        private DatabaseInfo GetDatabaseInfoFromConfigFilePath(string configFilePath)
        {
            return ConfigRepository.GetDatabaseInfo(configFilePath);
        }
    }
}
