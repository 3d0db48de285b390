using GalraNo.Interfaces.Installation.Contracts.Core;
using GalraNo.Interfaces.RosettaMgr;

namespace GalraNo.Interfaces.Installation.Contracts.RosettaConfig
{
    /// <summary>What the installer calls on RosettaConfigDatabaseRepository (the members its implementations share).</summary>
    public interface IRosettaConfigDatabaseRepository
    {
        OperationResult ChangeDatabaseInfo(string fileLocation, ConfigManager.DatabaseInfo databaseInfo);
        ConfigManager.DatabaseInfo GetDatabaseInfo(string fileLocation);
    }
}
