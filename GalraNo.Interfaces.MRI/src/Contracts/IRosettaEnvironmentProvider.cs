/*
 * Contract for producing a complete environment: its services, channels and gateway URLs.
 */
namespace GalraNo.Interfaces.MRI.Contracts
{
    public interface IRosettaEnvironmentProvider
    {
        RosettaEnvironment GetRosettaEnvironment();
    }
}
