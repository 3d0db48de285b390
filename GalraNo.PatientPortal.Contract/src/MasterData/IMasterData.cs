/*
 * Declares the master-data contracts. IMasterDataManager is the WCF service contract that clients
 * call for zip-code lookups, practices, locations, providers, validation checks, practice messages
 * and email templates, and mobile providers. IMasterDataDataAccess has the same method names and
 * parameter lists for most of those calls and adds reference lists such as states, phone and
 * address types, email formats and pharmacies. Because most signatures match across the two
 * interfaces, changing a shared signature means editing both. IPracticeDataAccess holds one
 * practice lookup that takes only a person id.
 */
using System;
using System.ServiceModel;
using GalraNo.iFX.Contract;
using GalraNo.PatientPortal.Contract.Audit;

namespace GalraNo.PatientPortal.Contract.MasterData
{
    /// <summary>
    /// The Namespace value becomes the XML namespace of this contract's WSDL and messages, so
    /// changing it breaks clients built against the current value; only members marked
    /// OperationContract are exposed.
    /// </summary>
    [ServiceContract(Namespace = "http://www.galrano.com/PatientPortal")]
    public interface IMasterDataManager : IService
    {
        [OperationContract]
        ZipCodeLookUpInfo[] GetCityState(string zipCode);

        [OperationContract]
        Practice[] GetPracticeByAccount(Guid accountId);

        [OperationContract]
        Practice[] GetSelfEnrolledPracticesByAccount(Guid accountId);

        /// <summary>
        /// Takes the account, a person and a separately selected person, while
        /// IPracticeDataAccess.GetPracticeByPerson is keyed on a person id alone.
        /// </summary>
        [OperationContract]
        Practice[] GetPracticeByPerson(Guid accountId, Guid personId, Guid selectedPersonId);

        /// <summary>
        /// Needs both a location id and a practice id, whereas GetLocationById below resolves a
        /// location from its id alone.
        /// </summary>
        [OperationContract]
        Location GetLocationByIdPracticeId(Guid id, Guid practiceId);

        [OperationContract]
        Guid GetSystemIdByPracticeId(Guid practiceId); 
        
        [OperationContract]
        Practice[] GetPracticesBySiteId(Guid siteId);

        [OperationContract]
        Location[] GetLocationsBySiteId(Guid siteId);

        [OperationContract]
        Location GetLocationById(Guid locationId);

        [OperationContract]
        Location[] GetLocationsByPracticeId(Guid practiceId);

        [OperationContract]
        Provider[] GetProvidersBySiteId(Guid siteId);

        [OperationContract]
        Provider[] GetProvidersByPracticeId(Guid practiceId);

        /// <summary>
        /// These checks return only a bool, so a false result does not say which part failed;
        /// ValidatePublicApiParameters reports that through ValidationResult instead.
        /// </summary>
        [OperationContract]
        bool ValidatePractice(Guid practiceId);

        [OperationContract]
        bool ValidateLocation(Guid locationId);

        [OperationContract]
        bool ValidatePracticePerson(Guid practiceId, Guid personId);

        [OperationContract]
        bool ValidateSite(Guid siteId);

        [OperationContract]
        bool ValidateSitePractice(Guid siteId, Guid practiceId);

        /// <summary>
        /// The whole sequence arrives as one string with no separate account id, so the string's
        /// format is the only agreement between caller and implementation.
        /// </summary>
        [OperationContract]
        bool SavePracticeSequenceForAccount(string practiceSequence);

        [OperationContract]
        Practice GetPracticeDetail(Guid practiceId);

        /// <summary>
        /// ValidationResult.Valid is the zero value of the enum, so a result that was never
        /// assigned reads as valid.
        /// </summary>
        [OperationContract]
        ValidationResult ValidatePublicApiParameters(ValidationParameters parametersToValidate);

        [OperationContract]
        PracticeMessage GetPracticeMessage(Guid accountId);

        [OperationContract]
        Guid GetEnterpriseId(Guid practiceId);

        /// <summary>
        /// Because of aliasing in TemplateType, passing MailPasswordUpdate is the same value as
        /// MailPasswordUpdateHTML (both 10400).
        /// </summary>
        [OperationContract]
        PracticeEmailTemplate[] GetPracticeEmailTemplate(Guid[] practiceIds, TemplateType type);

        /// <summary>
        /// Unlike the other ids in this contract, the EHR location id is a string rather than a
        /// Guid.
        /// </summary>
        [OperationContract]
        Guid GetPracticeIdFromEhrLocationId(string ehrLocationId);

        [OperationContract]
        LockedPractice[] GetLockedPractices(Guid[] personIds);

        [OperationContract]
        Practice[] GetPracticeDetailsByAccount(Guid accountId);

        [OperationContract]
        Guid GetSystemIdBySiteId(Guid siteId);

        [OperationContract]
        MobileProvider[] GetMobileProviders();
    }

    [ServiceContract(Namespace = "http://www.galrano.com/PatientPortal")]
    public interface IMasterDataDataAccess
    {
        ZipCodeLookUpInfo[] GetCityState(string zipCode);

        Practice[] GetPracticeByAccount(Guid accountId);

        Practice[] GetSelfEnrolledPracticesByAccount(Guid accountId);

        Practice[] GetPracticeByPerson(Guid accountId, Guid personId, Guid selectedPersonId);

        Practice[] GetAllPractice();

        /// <summary>
        /// Returns an array even though it takes a single id.
        /// </summary>
        Practice[] GetPracticeById(Guid id);

        AddressType[] GetAddressTypes();

        PhoneType[] GetPhoneTypes();

        EmailFormat[] GetEmailFormats();

        State[] GetStates();

        Pharmacy[] GetPharmacy(Guid PharmacyId);

        /// <summary>
        /// Returns a Guid rather than the stored Pharmacy object.
        /// </summary>
        Guid AddNewPharmacy(Pharmacy pharmacyToAdd);

        Location GetLocationByIdPracticeId(Guid id , Guid practiceId);

        MessageSubCategory GetMessageSubCategoryById(Guid id);

        /// <summary>
        /// The pharmacy search is scoped by practice and person. The manager-side operation with
        /// this signature is on IMedicationManager, not on IMasterDataManager.
        /// </summary>
        Pharmacy[] GetPharmacyBySearchString(string searchString, Guid practiceId, Guid personId);

        Guid GetSystemIdByPracticeId(Guid practiceId); 

        Practice[] GetPracticesBySiteId(Guid siteId);

        Location[] GetLocationsBySiteId(Guid siteId);

        Location GetLocationById(Guid locationId);

        Location[] GetLocationsByPracticeId(Guid practiceId);

        Provider[] GetProvidersBySiteId(Guid siteId);

        Provider[] GetProvidersByPracticeId(Guid practiceId);

        bool ValidatePractice(Guid practiceId);

        bool ValidateLocation(Guid locationId);

        bool ValidatePracticePerson(Guid practiceId, Guid personId);

        bool ValidateSite(Guid siteId);

        bool ValidateSitePractice(Guid siteId, Guid practiceId);

        bool SavePracticeSequenceForAccount(string practiceSequence);

        Practice GetPracticeDetail(Guid practiceId);

        PracticeMessage GetPracticeMessage(Guid accountId);

        Guid GetEnterpriseId(Guid practiceId);

        PracticeEmailTemplate[] GetPracticeEmailTemplate(Guid[] practiceIds, TemplateType type);

        Guid GetPracticeIdFromEhrLocationId(string ehrLocationId);

        LockedPractice[] GetLockedPractices(Guid[] personIds);

        Practice[] GetPracticeDetailsByAccount(Guid accountId);

        Guid GetSystemIdBySiteId(Guid siteId);

        /// <summary>
        /// Returns the enterprise version as a string and has no counterpart on IMasterDataManager.
        /// </summary>
        string GetEnterpriseVersion(Guid practiceId);

        MobileProvider[] GetMobileProviders();
    }

    public interface IPracticeDataAccess
    {
        Practice[] GetPracticeByPerson(Guid personId);
    }

}
