using System.Collections.Generic;

namespace GalraNo.Interfaces.Installation.Contracts.Registry
{
    /// <summary>What the installer calls on RegistryHelper (the members its implementations share).</summary>
    public interface IRegistryHelper
    {
        RegistryResult CreateWriteKey(string keyName, string valueName, string value);
        List<string> LocalMachineGetAllSubKeys(string keyName);
        RegistryResult ReadStringFromKey(string keyName, string valueName, string defaultValue);
    }
}
