using System.Collections.Generic;
using GalraNo.Shared.Consent.BusinessObjects;

namespace GalraNo.Shared.Consent.Contracts
{
    /// <summary>
    /// Contracts interface used by the Hub application for HIE consent
    /// </summary>
    public interface IHieConsentView
    {
        /// <summary>
        /// Readable and writable, so the view holds the current consent list that the presenter
        /// loads and deletes from.
        /// </summary>
        List<HieConsentDto> PatientConsents { get; set; }
    }
}
