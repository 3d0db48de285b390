/*
 * Declares how a configuration file at a given path is upgraded against a database connection,
 * with the outcome returned as an OperationResult.
 */
using GalraNo.Interfaces.Installation.Contracts.Configuration;
using GalraNo.Interfaces.Installation.Contracts.Core;

namespace GalraNo.Interfaces.Installation.Contracts.RosettaConfig
{
    public interface IRosettaConfigUpgrader
    {
        OperationResult UpgradeConfig(string fileLocation, DatabaseConnectionInfo databaseInfo);
    }
}
