/*
 * Declares the presenter calls that load available policies and consent-supported Rhios for an
 * external system id, and that add or update a patient consent.
 */
namespace GalraNo.Shared.Consent.Contracts
{
    using GalraNo.Shared.Consent.BusinessObjects;

    public interface IHieConsentConfigurationPresenter
    {
        bool LoadAvailablePolicies(string externalSystemId);
        void AddPatientConsent(HieConsentDto consent);
        void UpdatePatientConsent(HieConsentDto consent);
        bool LoadConsentSupportedRhios(string externalSystemId);

    }
}
