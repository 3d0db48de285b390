/*
 * Reads and writes the client identifier as the ID string value under a fixed HKEY_LOCAL_MACHINE
 * key. All registry access is delegated to the injected helper, whose result is returned as is.
 */
using GalraNo.Interfaces.Installation.Contracts.Registry;

namespace GalraNo.Interfaces.Installation.Registry
{
    public class ClientIdRepository : IClientIdRepository
    {
        public static readonly string ClientIdKeyName = @"HKEY_LOCAL_MACHINE\Software\GalraNo Healthcare\Client Identifier";
        public static readonly string ClientIdValueName = @"ID";

        public ClientIdRepository(IRegistryHelper registryHelper)
        {
            if (registryHelper == null)
            {
                throw new System.ArgumentNullException("RegistryHelper");
            }
            RegistryHelper = registryHelper;
        }

        private IRegistryHelper RegistryHelper { get; set; }

        public RegistryResult GetClientId()
        {
            // Passes an empty default, so an existing key without an ID value reads as an empty
            // string rather than an error.
            return RegistryHelper.ReadStringFromKey(ClientIdKeyName, ClientIdValueName, string.Empty);
        }

        public RegistryResult SetClientId(string value)
        {
            // A null identifier is stored as an empty string instead of being passed on to the
            // registry.
            if(value==null)
            {
                value = string.Empty;
            }
            return RegistryHelper.CreateWriteKey(ClientIdKeyName, ClientIdValueName, value);
        }

    }
}
