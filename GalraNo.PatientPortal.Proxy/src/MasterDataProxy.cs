using System;
using GalraNo.PatientPortal.Contract.MasterData;

namespace GalraNo.PatientPortal.Proxy
{
    /// <summary>
    /// The proxy used by client applications to connect to the master data manager component
    /// </summary>
    public sealed class MasterDataProxy : PatientPortalProxyBase<IMasterDataManager>, IMasterDataManager
    {
        #region Ctor

        /// <summary>
        /// Relies on the base constructor, which needs the 'Services/BaseAddress' appSetting.
        /// </summary>
        public MasterDataProxy()
        {
        }

        /// <summary>
        /// Result of overload constructor
        /// </summary>
        /// <param name="baseAddress"></param>
        public MasterDataProxy(string baseAddress)
        {
            // Opens a channel to the caller's address after the base constructor has run.
            base.OpenChannel(baseAddress);
        }

        #endregion

        #region IMasterDataManager Members

        /// <summary>
        /// Fetches the list of practices for a given account, will be called when changing the practice.
        /// </summary>
        /// <param name="accountId">Account Id to retrieve the practices for</param>
        /// <returns>Array of practices that are associated with the account</returns>
        public Practice[] GetPracticeByAccount(Guid accountId)
        {
            // Public members like this are also callable on the proxy type itself. Explicit ones
            // below are reachable only through IMasterDataManager.
            return Invoke<Practice[]>("GetPracticeByAccount", accountId);
        }

        /// <summary>
        /// Fetches the list of self-enroll practices for a given account
        /// </summary>
        /// <param name="accountId">Account Id to retrieve the self-enroll practices for</param>
        /// <returns>Array of practices</returns>
        public Practice[] GetSelfEnrolledPracticesByAccount(Guid accountId)
        {
            // Only practices the account self-enrolled in are returned, not every practice on the
            // account.
            return Invoke<Practice[]>("GetSelfEnrolledPracticesByAccount", accountId);
        }

        /// <summary>
        /// Fetches a list of practices for a person and their linked persons.
        /// </summary>
        /// <param name="accountId">Account Id to retrieve the practices for</param>
        /// <param name="personId">Person id who is currently logged in.</param>
        /// <param name="selectedPersonId">PersonId of the person currently being worked with</param>
        /// <returns>Array of practices that are associated with the person currently being worked with</returns>
        public Practice[] GetPracticeByPerson(Guid accountId, Guid personId, Guid selectedPersonId)
        {
            // personId is the signed-in user and selectedPersonId the person being worked with.
            // The two may be equal.
            return Invoke<Practice[]>("GetPracticeByPerson", accountId, personId, selectedPersonId);
        }

        /// <summary>
        /// Fetches the list of practices that are mapped to the given account
        /// </summary>
        /// <param name="accountId">Account Id to retrieve practice details for</param>
        /// <returns>Array of practices</returns>
        Practice[] IMasterDataManager.GetPracticeDetailsByAccount(Guid accountId)
        {
            // Explicit implementation, so callers need an IMasterDataManager reference to reach
            // it.
            return Invoke<Practice[]>("GetPracticeDetailsByAccount", accountId);
        }

        /// <summary>
        /// Gets location by practice id
        /// </summary>
        /// <param name="id">location Id</param>
        /// <param name="practiceId">Practice id to which the location belongs</param>
        /// <returns>Response containing the location entity with the specified identifier</returns>
        Location IMasterDataManager.GetLocationByIdPracticeId(Guid id, Guid practiceId)
        {
            // Both ids are sent, so a location that exists under another practice need not be
            // found.
            return Invoke<Location>("GetLocationByIdPracticeId", id, practiceId);
        }

        /// <summary>
        /// Gets system id(iFx data base id) for a given practice id
        /// </summary>
        /// <param name="practiceId">practice id to which the system id is to be fetched</param>
        /// <returns>System id of the practice with the given id</returns>
        Guid IMasterDataManager.GetSystemIdByPracticeId(Guid practiceId)
        {
            // The returned Guid identifies the iFX database system for the practice.
            return Invoke<Guid>("GetSystemIdByPracticeId", practiceId);
        }

        /// <summary>
        /// Gets the practices by site id
        /// </summary>
        /// <param name="siteId">Site id for which the practices are to be fetched</param>
        /// <returns>Array of practices</returns>
        Practice[] IMasterDataManager.GetPracticesBySiteId(Guid siteId)
        {
            // Returns practices by site id rather than by account or person.
            return Invoke<Practice[]>("GetPracticesBySiteId", siteId);
        }

        /// <summary>
        /// Gets locations by site id
        /// </summary>
        /// <param name="siteId">Site id for which the locations are to be found</param>
        /// <returns>Array of locations</returns>
        Location[] IMasterDataManager.GetLocationsBySiteId(Guid siteId)
        {
            // Returns locations by site id.
            return Invoke<Location[]>("GetLocationsBySiteId", siteId);
        }

        /// <summary>
        /// Gets location with the given id
        /// </summary>
        /// <param name="locationId">Location id of the location to be fetched</param>
        /// <returns>Location with the given id</returns>
        Location IMasterDataManager.GetLocationById(Guid locationId)
        {
            // Looks up a single location by its own id, with no practice scoping.
            return Invoke<Location>("GetLocationById", locationId);
        }

        /// <summary>
        /// Gets the location based on the practice id
        /// </summary>
        /// <param name="practiceId">Practice to which the location belongs</param>
        /// <returns>Array of locations of the practice</returns>
        Location[] IMasterDataManager.GetLocationsByPracticeId(Guid practiceId)
        {
            // Returns locations by practice id.
            return Invoke<Location[]>("GetLocationsByPracticeId", practiceId);
        }

        /// <summary>
        /// Gets the providers by site id
        /// </summary>
        /// <param name="siteId">Site id for which the providers will be fetched</param>
        /// <returns>Array of providers belonging to the site</returns>
        Provider[] IMasterDataManager.GetProvidersBySiteId(Guid siteId)
        {
            // Returns providers by site id.
            return Invoke<Provider[]>("GetProvidersBySiteId", siteId);
        }

        /// <summary>
        /// Gets providers by practice id
        /// </summary>
        /// <param name="practiceId">Practice to which the provider belongs</param>
        /// <returns>Array of providers belonging to the practice</returns>
        Provider[] IMasterDataManager.GetProvidersByPracticeId(Guid practiceId)
        {
            // Returns providers by practice id.
            return Invoke<Provider[]>("GetProvidersByPracticeId", practiceId);
        }

        /// <summary>
        /// Validates whether the practice exists in the database
        /// </summary>
        /// <param name="practiceId">Practice id of the practice to be validated</param>
        /// <returns>True for existing practices else false</returns>
        bool IMasterDataManager.ValidatePractice(Guid practiceId)
        {
            // The validation calls answer with a bool from the service, not with an exception, for
            // unknown ids.
            return Invoke<bool>("ValidatePractice", practiceId);
        }

        /// <summary>
        /// Method for validating the location id
        /// </summary>
        /// <param name="locationId">Location id to be validated</param>
        /// <returns>True if the location exists in the database</returns>
        bool IMasterDataManager.ValidateLocation(Guid locationId)
        {
            return Invoke<bool>("ValidateLocation", locationId);
        }

        /// <summary>
        /// Method for validating whether the person has the specified practice in their listing
        /// </summary>
        /// <param name="practiceId">Practice id to validated</param>
        /// <param name="personId">Person id for which the practice is to be validated</param>
        /// <returns>True if the person has the practice in their listing</returns>
        bool IMasterDataManager.ValidatePracticePerson(Guid practiceId, Guid personId)
        {
            // Argument order is practice first, then person.
            return Invoke<bool>("ValidatePracticePerson", practiceId, personId);
        }

        /// <summary>
        /// Method for validating the site id to be valid
        /// </summary>
        /// <param name="siteId">Site id to be validated</param>
        /// <returns>True if the site is valid else false</returns>
        bool IMasterDataManager.ValidateSite(Guid siteId)
        {
            // Checks only that the site is valid.
            return Invoke<bool>("ValidateSite", siteId);
        }

        /// <summary>
        /// Method for validating whether the site id belongs to a production practice
        /// </summary>
        /// <param name="siteId">Site id of the site to be validated</param>
        /// <param name="practiceId">practice id of the practice to be validated</param>
        /// <returns>True if the practice and site combination are valid</returns>
        bool IMasterDataManager.ValidateSitePractice(Guid siteId, Guid practiceId)
        {
            // Checks the site and practice as a pair.
            return Invoke<bool>("ValidateSitePractice", siteId, practiceId);
        }

        /// <summary>
        /// This method should be used only for fixing the production issue.
        /// Method for saving the practice sequence to the account.This method is to be called on app shut down or schedule.
        /// </summary>
        /// <param name="practiceSequence">XML string with the order of practices.</param>
        /// <returns>True after successfully saving the sequence to the database</returns>
        bool IMasterDataManager.SavePracticeSequenceForAccount(string practiceSequence)
        {
            // The sequence is sent as one XML string. Its format is defined by the service, not
            // checked here.
            return Invoke<bool>("SavePracticeSequenceForAccount", practiceSequence);
        }

        /// <summary>
        /// Method for retrieving the practice details for the given practice id.
        /// </summary>
        /// <param name="practiceId">Practice Id to which the details should be retrieved.</param>
        /// <returns>Practice object with the given details.</returns>
        Practice IMasterDataManager.GetPracticeDetail(Guid practiceId)
        {
            return Invoke<Practice>("GetPracticeDetail", practiceId);
        }

        /// <summary>
        /// This method will verify whether the specified email address is already
        /// in use by another person.
        /// </summary>
        /// <param name="parametersToValidate">String container for validating various parameters</param>
        /// <returns>Instance of the validation result class</returns>
        ValidationResult IMasterDataManager.ValidatePublicApiParameters(ValidationParameters parametersToValidate)
        {
            // The whole parameter object is serialized to the service, and the result comes back
            // as an object rather than a bool.
            return Invoke<ValidationResult>("ValidatePublicApiParameters", parametersToValidate);
        }

        /// <summary>
        /// Method for fetching the practice messages
        /// </summary>
        /// <param name="accountId">Account id for which the messages need to be fetched</param>
        /// <returns>Practices practice message object</returns>
        PracticeMessage IMasterDataManager.GetPracticeMessage(Guid accountId)
        {
            return Invoke<PracticeMessage>("GetPracticeMessage", accountId);
        }

        /// <summary>
        /// Method for getting the city, state and village details
        /// </summary>
        /// <param name="zipCode">Zip code for which the details are to be found out</param>
        /// <returns>Object with the details of all the cities, state and villages with the given zip code</returns>
        ZipCodeLookUpInfo[] IMasterDataManager.GetCityState(string zipCode)
        {
            // One zip code can map to several cities and villages, so an array comes back.
            return Invoke<ZipCodeLookUpInfo[]>("GetCityState", zipCode);
        }

        /// <summary>
        /// Method for getting the enterprise id of the practice with the given practice id
        /// </summary>
        /// <param name="practiceId">Practice id for which the enterprise id is to be found out</param>
        /// <returns>Enterprise id that the practice belongs to</returns>
        Guid IMasterDataManager.GetEnterpriseId(Guid practiceId)
        {
            // Gets the enterprise id for one practice.
            return Invoke<Guid>("GetEnterpriseId", practiceId);
        }

        /// <summary>
        /// Method for getting the registration practice mail template
        /// </summary>
        /// <param name="practiceIds">practice ids for which the templates are to be found out.</param>
        /// <param name="type">Type of template for which the practices are to be found out</param>
        /// <returns>Object of practices</returns>
        PracticeEmailTemplate[] IMasterDataManager.GetPracticeEmailTemplate(Guid[] practiceIds, TemplateType type)
        {
            // Takes many practice ids in one call to fetch templates of the given type.
            return Invoke<PracticeEmailTemplate[]>("GetPracticeEmailTemplate", practiceIds, type);
        }

        /// <summary>
        /// Method for resolving the practice id from ehr location id
        /// </summary>
        /// <param name="ehrLocationId">Location id from ehr to be translated to a practice id in the portal system</param>
        /// <returns>Practice id of the practice that exists with the given ehr location id</returns>
        Guid IMasterDataManager.GetPracticeIdFromEhrLocationId(string ehrLocationId)
        {
            // Translates an EHR location id, sent as a string, into a portal practice Guid.
            return Invoke<Guid>("GetPracticeIdFromEhrLocationId", ehrLocationId);
        }

        /// <summary>
        /// Method for fetching the practice ids for the given accounts
        /// </summary>
        /// <param name="personIds">Person ids to which the practices should be mapped</param>
        /// <returns>Array of locked practices for the given account ids</returns>
        LockedPractice[] IMasterDataManager.GetLockedPractices(Guid[] personIds)
        {
            // Although the summary speaks of accounts, the ids sent are person ids.
            return Invoke<LockedPractice[]>("GetLockedPractices", personIds);
        }

        /// <summary>
        /// Method for getting the system id that the practice with the given id belongs to
        /// </summary>
        /// <param name="siteId">Site id for which the system should be found out</param>
        /// <returns>Guid of the system that the practice belongs to</returns>
        Guid IMasterDataManager.GetSystemIdBySiteId(Guid siteId)
        {
            // Gets the system id by site id.
            return Invoke<Guid>("GetSystemIdBySiteId", siteId);
        }

        /// <summary>
        /// Method for getting the mobile providers list
        /// </summary>
        /// <returns>Array of mobile providers</returns>
        MobileProvider[] IMasterDataManager.GetMobileProviders()
        {
            // The only master data operation sent with no arguments.
            return Invoke<MobileProvider[]>("GetMobileProviders");
        }

        #endregion

    }
}
