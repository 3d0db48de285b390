using GalraNo.Shared.Consent.BusinessObjects;

namespace GalraNo.Shared.Consent.Contracts
{
    /// <summary>
    /// Contracts interface used by Hub for HIE consent
    /// </summary>
    public interface IHieConsentPresenter
    {
        /// <summary>
        /// Returns a bool for the caller to act on; the interface does not define what true or
        /// false means.
        /// </summary>
        bool LoadPatientConsents();

        /// <summary>
        /// Takes the whole consent object rather than an identifier, so callers pass an item from
        /// PatientConsents.
        /// </summary>
        void DeletePatientConsent(HieConsentDto consent);
    }
}
