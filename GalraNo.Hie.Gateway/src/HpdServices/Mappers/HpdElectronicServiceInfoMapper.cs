/*
 * Converts one DSML search result entry for an electronic service into an
 * HpdElectronicServiceInfo, copying the service id, address, integration profile and all content
 * profiles. A null entry yields an empty object instead of null.
 */
using GalraNo.Hie.Core;
using GalraNo.Hie.ExternalServiceTypes.HealthcareProviderDirectory;
using GalraNo.Hie.Gateway.Contracts.HpdServices.DataContracts;

namespace GalraNo.Hie.Gateway.HpdServices.Mappers
{
    public class HpdElectronicServiceInfoMapper : IMapper<SearchResultEntry, HpdElectronicServiceInfo>
    {
        public HpdElectronicServiceInfo Map(SearchResultEntry source)
        {
            if (source == null)
                return new HpdElectronicServiceInfo();

            var electronicService = new HpdElectronicServiceInfo();

            var attributes = source.attr;

            electronicService.ServiceId = attributes.GetFirstValue(HpdAttribute.HpdServiceId);
            electronicService.ServiceAddress = attributes.GetFirstValue(HpdAttribute.HpdServiceAddress);
            // A missing attribute reaches ToHpdIntegrationProfile as an empty string, not null,
            // because GetFirstValue never returns null.
            electronicService.IntegrationProfile = attributes.GetFirstValue(HpdAttribute.HpdIntegrationProfile).ToHpdIntegrationProfile();
            // All values are kept here, because a service can list several content profiles.
            electronicService.ContentProfiles = attributes.GetValues(HpdAttribute.HpdContentProfile);
            
            return electronicService;
        }
    }
}
