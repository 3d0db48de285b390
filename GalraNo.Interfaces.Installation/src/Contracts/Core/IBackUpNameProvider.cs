
namespace GalraNo.Interfaces.Installation.Contracts.Core
{
    /// <summary>What the installer calls on BackUpDirectoryNameProvider, RosettaConfigBackUpNameProvider (the members its implementations share).</summary>
    public interface IBackUpNameProvider
    {
        string GetBackUpName(string originalName);
    }
}
