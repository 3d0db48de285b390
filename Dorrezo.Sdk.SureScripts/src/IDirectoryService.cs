using Dorrezo.Sdk.SureScripts.Data;
using Dorrezo.Sdk.Common;

namespace Dorrezo.Sdk.SureScripts
{
    /// <summary>
    /// Service Interface for SureScripts Directory Services
    /// </summary>
    public interface IDirectoryService
    {
        /// <summary>
        /// Returns the own identifier for this service interface. This is sometimes used
        /// by providers to limit their changes to the pharmacy and provider directories to their
        /// own pharmacies and providers.
        /// </summary>
        ProviderIdentifier OwnIdentifier
        {
            // Read-only; the value is fixed when the service is created, for example through
            // NewOwnDirectoryService.
            get;
        }

        /// <summary>
        /// Provider a synchronous interface to query the benet directory at SureScripts. No parameters returns
        /// all records in the directory. This operation can telescope and return thousands of
        /// records - consider using this method with a query.
        /// </summary>
        /// <param name="query">The directory search parameters</param>
        /// <returns>The DirectoryQueryResult object (never null).</returns>
        DirectoryQueryResult GetProviders(DirectoryQuery query);

        /// <summary>
        /// Return the directory download URL for the most recent directory update. This URL can then cause
        /// the onsite pharmacy to be downloaded.
        /// </summary>
        /// <param name="query">A download query</param>
        /// <returns>The directory download metadata</returns>
        UriBinaryData GetDirectoryDownloadUrl(DirectoryDownloadQuery query);

        /// <summary>
        /// Cause SureScripts to update an existing Pharmacy
        /// </summary>
        /// <param name="pharmacy">The pharmacy with validly changed fields</param>
        /// <returns>A DirectoryReceipt instance holding the result of the update</returns>
        Receipt UpdatePharmacy(PharmacyDirectoryEntry pharmacy);

        /// <summary>
        /// Cause SureScripts to add a new Pharmacy
        /// </summary>
        /// <param name="pharmacy">The pharmacy with validly changed fields</param>
        /// <returns>A DirectoryReceipt instance holding the result of the update</returns>
        Receipt AddPharmacy(PharmacyDirectoryEntry pharmacy);

        /// <summary>
        /// Cause SureScripts to add a new Prescriber location
        /// </summary>
        /// <param name="prescriber">The prescriber with validly changed fields</param>
        /// <returns>A Updated entry for the prescriber</returns>
        PrescriberDirectoryEntry AddPrescriberLocation(PrescriberDirectoryEntry prescriber);

        /// <summary>
        /// Cause SureScripts to update an existing Prescriber location
        /// </summary>
        /// <param name="prescriber">The prescriber with validly changed fields</param>
        /// <returns>A DirectoryReceipt instance holding the result of the update</returns>
        Receipt UpdatePrescriberLocation(PrescriberDirectoryEntry prescriber);

        /// <summary>
        /// Cause SureScripts to add a new Prescriber
        /// </summary>
        /// <param name="prescriber">The prescriber with validly changed fields</param>
        /// <returns>A Updated entry for the prescriber</returns>
        PrescriberDirectoryEntry AddPrescriber(PrescriberDirectoryEntry prescriber);
    }
}
