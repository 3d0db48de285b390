/*
 * Base for gateway components that need logging and configuration. Both properties read from the
 * resolver passed to the constructor on every access instead of being held in separate fields.
 */
using GalraNo.Core.Logging;
using GalraNo.Hie.Gateway.Configuration;
using GalraNo.Hie.Gateway.Contracts.Configuration;

namespace GalraNo.Hie.Gateway
{
    public abstract class HieGatewayEnvDescriptor
    {
        private readonly IRhioConfigurationResolver configurationResolver;

        protected HieGatewayEnvDescriptor(IRhioConfigurationResolver configurationResolver)
        {
            this.configurationResolver = configurationResolver;
        }

        protected ICoreLogger RhioLogger { get { return configurationResolver.RhioLogger; } }
        protected Rhio RhioConfig { get { return configurationResolver.RhioConfiguration; } }
    }
}
