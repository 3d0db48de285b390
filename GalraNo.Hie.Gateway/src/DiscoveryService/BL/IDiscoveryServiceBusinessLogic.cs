/*
 * Declares discovery queries: the service configuration version, the build number, and RHIO
 * details for a list of external system ids.
 */
using System.Collections.Generic;
using GalraNo.Hie.Gateway.Contracts.DiscoveryService.DataContracts;

namespace GalraNo.Hie.Gateway.DiscoveryService.BL
{
    public interface IDiscoveryServiceBusinessLogic
    {
        string GetServiceConfigurationVersion();

        string GetBuildNumber();

        List<RhioInfoDto> GetRhiosInfo(List<int> externalSystemIdList);
    }
}
