
namespace GalraNo.Interfaces.Installation.Contracts.Version
{
    /// <summary>What the installer calls on NullServiceDatabaseVersionChecker, ServiceDatabaseVersionChecker (the members its implementations share).</summary>
    public interface IServiceDatabaseVersionChecker
    {
        bool CheckVersionIsUpToDate(string installPath);
        string GetVersionString();
    }
}
