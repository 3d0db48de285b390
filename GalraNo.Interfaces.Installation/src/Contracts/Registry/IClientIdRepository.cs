
namespace GalraNo.Interfaces.Installation.Contracts.Registry
{
    /// <summary>What the installer calls on ClientIdRepository (the members its implementations share).</summary>
    public interface IClientIdRepository
    {
        RegistryResult GetClientId();
        RegistryResult SetClientId(string value);
    }
}
