/*
 * Gathers the shared strings of this XDS code: availability status names, a default version,
 * accepted date-time patterns, stored query parameter names and error code values. Everything but
 * the date pattern array is const, so each value is copied into every calling assembly when it
 * compiles, and a change here needs those assemblies rebuilt before it takes effect.
 */
namespace GalraNo.Hie.Xds.Core.Constants
{
    /// <summary>
    /// This class contain all global values which are used by Application i.e. Like Schemas Namespaces . So these values can be used by all application.
    /// </summary>
    public static class GlobalValues
    {
        // Availability Status options
        public const string AvailabilityStatusApproved = "Approved";
        /// <summary>
        /// Status values are exact, capitalized words, so comparisons must match case.
        /// </summary>
        public const string AvailabilityStatusDeprecated = "Deprecated";
        /// <summary>
        /// A string, unlike the nullable int DocumentVersion in DocumentMetadataInfoBo, so compare
        /// or convert explicitly between the two.
        /// </summary>
        public const string DefaultVersion = "1";

        /// <summary>
        /// Patterns run from second precision down to year only; each is fixed-width, so it matches
        /// a digit string of its own length, e.g. yyyyMMddHHmm takes 12 digits and yyyy takes 4.
        /// Being a static field rather than const, it is read at run time.
        /// </summary>
        public static string[] DefaultDateTimeFormats =
        {
            "yyyyMMddHHmmss",
            "yyyyMMddHHmm",
            "yyyyMMddHH",
            "yyyyMMdd",
            "yyyyMM",
            "yyyy"
        };

        /// <summary>
        /// Stored query parameter names for document entries, written with their leading $; casing
        /// differs between names, as in EntryUUID against UniqueId, so copy each exactly.
        /// </summary>
        public const string QueryParamXdsDocumentEntryEntryUuid = "$XDSDocumentEntryEntryUUID";
        public const string QueryParamXdsDocumentEntryUniqueId = "$XDSDocumentEntryUniqueId";
        public const string QueryParamXdsDocumentEntryClassCode = "$XDSDocumentEntryClassCode";
        public const string QueryParamXdsDocumentEntryCreationTimeFrom = "$XDSDocumentEntryCreationTimeFrom";
        public const string QueryParamXdsDocumentEntryCreationTimeTo = "$XDSDocumentEntryCreationTimeTo";
        public const string QueryParamXdsDocumentEntryFormatCode = "$XDSDocumentEntryFormatCode";
        public const string QueryParamXdsDocumentEntryHealthcareFacilityTypeCode = "$XDSDocumentEntryHealthcareFacilityTypeCode";
        public const string QueryParamXdsDocumentEntryPatientId = "$XDSDocumentEntryPatientId";
        public const string QueryParamXdsDocumentEntryPracticeSettingCode = "$XDSDocumentEntryPracticeSettingCode";
        public const string QueryParamXdsDocumentEntryServiceStartTimeFrom = "$XDSDocumentEntryServiceStartTimeFrom";
        public const string QueryParamXdsDocumentEntryServiceStartTimeTo = "$XDSDocumentEntryServiceStartTimeTo";
        public const string QueryParamXdsDocumentEntryServiceStopTimeFrom = "$XDSDocumentEntryServiceStopTimeFrom";
        public const string QueryParamXdsDocumentEntryServiceStopTimeTo = "$XDSDocumentEntryServiceStopTimeTo";
        public const string QueryParamXdsDocumentEntryStatus = "$XDSDocumentEntryStatus";
        public const string QueryParamXdsDocumentEntryEventCodeList = "$XDSDocumentEntryEventCodeList";
        public const string QueryParamXdsDocumentEntryConfidentialityCode = "$XDSDocumentEntryConfidentialityCode";
        public const string QueryParamXdsDocumentEntryAuthorPerson = "$XDSDocumentEntryAuthorPerson";
        public const string QueryParamXdsDocumentEntryTypeCode = "$XDSDocumentEntryTypeCode";
        /// <summary>
        /// Differs from QueryParamXdsDocumentEntryTypeCode above only by the missing Code suffix,
        /// so the two are easy to confuse.
        /// </summary>
        public const string QueryParamXdsDocumentEntryType = "$XDSDocumentEntryType";

        /// <summary>
        /// Submission set parameters follow the same prefix pattern as the document entry group,
        /// here $XDSSubmissionSet.
        /// </summary>
        public const string QueryParamXdsSubmissionSetPatientId = "$XDSSubmissionSetPatientId";
        public const string QueryParamXdsSubmissionSetSourceId = "$XDSSubmissionSetSourceId";
        public const string QueryParamXdsSubmissionSetSubmissionTimeFrom = "$XDSSubmissionSetSubmissionTimeFrom";
        public const string QueryParamXdsSubmissionSetSubmissionTimeTo = "$XDSSubmissionSetSubmissionTimeTo";
        public const string QueryParamXdsSubmissionSetAuthorPerson = "$XDSSubmissionSetAuthorPerson";
        public const string QueryParamXdsSubmissionSetContentType = "$XDSSubmissionSetContentType";
        public const string QueryParamXdsSubmissionSetStatus = "$XDSSubmissionSetStatus";
        public const string QueryParamXdsSubmissionSetEntryUuid = "$XDSSubmissionSetEntryUUID";
        public const string QueryParamXdsSubmissionSetUniqueId = "$XDSSubmissionSetUniqueId";

        /// <summary>
        /// Folder parameters, all prefixed $XDSFolder, including the time window and code list.
        /// </summary>
        public const string QueryParamXdsFolderPatientId = "$XDSFolderPatientId";
        public const string QueryParamXdsFolderEntryUuid = "$XDSFolderEntryUUID";
        public const string QueryParamXdsFolderUniqueId = "$XDSFolderUniqueId";
        public const string QueryParamXdsFolderLastUpdateTimeFrom = "$XDSFolderLastUpdateTimeFrom";
        public const string QueryParamXdsFolderLastUpdateTimeTo = "$XDSFolderLastUpdateTimeTo";
        public const string QueryParamXdsFolderCodeList = "$XDSFolderCodeList";
        public const string QueryParamXdsFolderStatus = "$XDSFolderStatus";

        /// <summary>
        /// Parameters not tied to one object type; $uuid and $homeCommunityId start in lower case,
        /// unlike the rest.
        /// </summary>
        public const string QueryParamXdsUuid = "$uuid";
        public const string QueryParamXdsAssociationTypes = "$AssociationTypes";
        public const string QueryParamXdsHomeCommunityId = "$homeCommunityId";
        public const string QueryParamXdsMetadataLevel = "$MetadataLevel";

        /// <summary>
        /// Error code values; here the field name leaves out Registry while the string keeps it, so
        /// search by value when tracing a code.
        /// </summary>
        public const string ErrorCodeMetadataError = "XDSRegistryMetadataError";

        public const string ErrorCodeMetadataVersionError = "XDSMetadataVersionError";

        public const string ErrorCodeMetadataUpdateError = "XDSMetadataUpdateError";

        public const string ErrorCodePatientIdDoesNotMatch = "XDSPatientIdDoesNotMatch";
        public const string ErrorCodeXdsStoredQueryMissingParam = "XDSStoredQueryMissingParam";
        public const string ErrorCodeXdsUnknownStoredQuery = "XDSUnknownStoredQuery";
        /// <summary>
        /// Each code is a plain string; nothing in this class ties a code to an exception type.
        /// </summary>
        public const string ErrorCodeXdsStoredQueryParamNumber = "XDSStoredQueryParamNumber";
        public const string ErrorCodeXdsRegistryDuplicateUniqueIdInMessage = "XDSRegistryDuplicateUniqueIdInMessage";
        public const string ErrorCodeXdsResultNotSinglePatient = "XDSResultNotSinglePatient";
        public const string ErrorCodeXdsRegistry = "XDSRegistryError";
        public const string ErrorCodeXdsNonIdenticalHash = "XDSNonIdenticalHash";
        public const string ErrorCodeXdsUnknownPatientId = "XDSUnknownPatientId";
        public const string ErrorCodeXdsDuplicateUniqueIdInRegistry = "XDSDuplicateUniqueIdInRegistry";
    }
}
