/*
 * Exposes two configuration and logger pairs: one for the current RHIO and a default pair
 * alongside it.
 */
using GalraNo.Core.Logging;
using GalraNo.Hie.Gateway.Contracts.Configuration;

namespace GalraNo.Hie.Gateway.Configuration
{
    public interface IRhioConfigurationResolver
    {
        Rhio DefaultRhioConfiguration { get; }
        Rhio RhioConfiguration { get; }
        ICoreLogger RhioLogger { get; }
        ICoreLogger DefaultLogger { get; }
    }

}
