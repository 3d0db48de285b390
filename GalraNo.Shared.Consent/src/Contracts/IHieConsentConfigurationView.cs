using System.Collections.Generic;
using GalraNo.Hie.Gateway.Contracts.DiscoveryService.DataContracts;
using GalraNo.Shared.Consent.BusinessObjects;

namespace GalraNo.Shared.Consent.Contracts
{
    /// <summary>
    /// Contracts interface used by the hub application to support adding consents
    /// </summary>
    public interface IHieConsentConfigurationView
    {
        /// <summary>
        /// Write-only, so the view only displays the policy list; the current choice is read back
        /// through ConsentSelected.
        /// </summary>
        List<HieConsentDto> AvailablePolicies { set; }

        HieConsentDto ConsentSelected { get; set; }

        /// <summary>
        /// Write-only list of supporting exchanges; the view reports the chosen one through
        /// ConsentSupportedRhioSelected.
        /// </summary>
        List<RhioInfoDto> ConsentSupportedRhios { set; }
        RhioInfoDto ConsentSupportedRhioSelected { get; set; }
    }
}
