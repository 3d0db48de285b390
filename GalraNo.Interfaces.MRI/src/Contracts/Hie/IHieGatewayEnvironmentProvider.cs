/*
 * Contract for deriving the gateway and administration URLs from a service set.
 */
using GalraNo.Interfaces.MRI.Contracts.Services;

namespace GalraNo.Interfaces.MRI.Contracts.Hie
{
    public interface IHieGatewayEnvironmentProvider
    {
        HieGatewayEnvironment GetHieGatewayEnvironment(RosettaServiceSet serviceSet);
    }
}
