using GalraNo.Interfaces.Installation.Contracts.Configuration;

namespace GalraNo.Interfaces.Installation.Contracts.Database
{
    /// <summary>What the installer calls on DatabaseVersionReader (the members its implementations share).</summary>
    public interface IDatabaseVersionReader
    {
        string GetCurrentVersion(DatabaseConnectionInfo connectionInfo);
    }
}
