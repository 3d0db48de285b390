
namespace GalraNo.Interfaces.Installation.Contracts.HIE
{
    /// <summary>What the installer calls on HIEInstallationRegistryDetector (the members its implementations share).</summary>
    public interface IHIEInstallationDetector
    {
        bool HIEInstallationExistsFor(string environment);
    }
}
