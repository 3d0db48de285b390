/*
 * Copies a CDA represented organization's id, name and address onto an information source's
 * organization, creating that organization first when the source has none.
 */
using GalraNo.Hie.Discrete.Model;
using GalraNo.Hie.Discrete.Parsing.Types.CDA_R2_NormativeWebEdition2005;
using GalraNo.Hie.Discrete.Parsing.Utils;

namespace GalraNo.Hie.Discrete.Parsing.Parsers.Cda
{
    internal abstract partial class CdaElementsParser
    {
        private void AssignRepresentedOrganizationToSource(POCD_MT000040_Organization representedOrganization,
            InformationSource informationSource)
        {
            // An existing organization is reused, so a name or address it already holds stays
            // unless replaced below.
            if (informationSource.Organization == null)
            {
                informationSource.Organization = new GalraNo.Hie.Discrete.Model.Organization();
            }
            AssignSourceId(representedOrganization, informationSource.Organization);
            // The name is copied only when it is present, not null-flavored and non-empty.
            if (representedOrganization.Hasname() && representedOrganization.name != null &&
                !representedOrganization.name.HasnullFlavor() && representedOrganization.name.Value != null &&
                !string.IsNullOrEmpty(representedOrganization.name.Value.Value))
            {
                informationSource.Organization.Name = representedOrganization.name.Value.Value;
            }
            // An address marked with a null flavor is skipped, not converted.
            if (representedOrganization.Hasaddr() && representedOrganization.addr != null &&
                !representedOrganization.addr.HasnullFlavor())
            {
                informationSource.Organization.Address = representedOrganization.addr.ToModel();
            }
        }
    }
}
