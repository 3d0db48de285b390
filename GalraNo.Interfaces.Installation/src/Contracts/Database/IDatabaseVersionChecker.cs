using GalraNo.Interfaces.Installation.Contracts.Configuration;

namespace GalraNo.Interfaces.Installation.Contracts.Database
{
    /// <summary>What the installer calls on DatabaseVersionChecker (the members its implementations share).</summary>
    public interface IDatabaseVersionChecker
    {
        bool CheckVersionIsUpToDate(DatabaseConnectionInfo connectionInfo);
        string GetVersionString();
    }
}
