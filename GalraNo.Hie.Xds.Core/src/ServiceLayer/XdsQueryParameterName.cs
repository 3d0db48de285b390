/*
 * Stored query parameter names kept as string constants, each beginning with $. The document entry
 * names share the $XDSDocumentEntry prefix while the first four do not, and casing varies between
 * them, so each literal is kept exactly as written. Being consts, they are copied into calling
 * code at compile time.
 */
namespace GalraNo.Hie.Xds.Core.ServiceLayer
{
    public struct XdsQueryParameterName
    {
        /// <summary>
        /// Lower case, unlike $AssociationTypes and $MetadataLevel below.
        /// </summary>
        public const string Uuid = "$uuid";
        public const string AssociationTypes = "$AssociationTypes";
        public const string HomeCommunityId = "$homeCommunityId";
        public const string MetadataLevel = "$MetadataLevel";
        /// <summary>
        /// The value's wording, with Entry twice, differs from the member name and is kept as
        /// written.
        /// </summary>
        public const string DocumentEntryUuid = "$XDSDocumentEntryEntryUUID";
        public const string DocumentEntryUniqueId = "$XDSDocumentEntryUniqueId";
        public const string DocumentEntryClassCode = "$XDSDocumentEntryClassCode";
        /// <summary>
        /// Creation and service times come as From/To pairs, one constant for each bound.
        /// </summary>
        public const string DocumentEntryCreationTimeFrom = "$XDSDocumentEntryCreationTimeFrom";
        public const string DocumentEntryCreationTimeTo = "$XDSDocumentEntryCreationTimeTo";
        public const string DocumentEntryFormatCode = "$XDSDocumentEntryFormatCode";
        public const string DocumentEntryHealthcareFacilityTypeCode = "$XDSDocumentEntryHealthcareFacilityTypeCode";
        public const string DocumentEntryPatientId = "$XDSDocumentEntryPatientId";
        public const string DocumentEntryPracticeSettingCode = "$XDSDocumentEntryPracticeSettingCode";
        public const string DocumentEntryServiceStartTimeFrom = "$XDSDocumentEntryServiceStartTimeFrom";
        public const string DocumentEntryServiceStartTimeTo = "$XDSDocumentEntryServiceStartTimeTo";
        public const string DocumentEntryServiceStopTimeFrom = "$XDSDocumentEntryServiceStopTimeFrom";
        public const string DocumentEntryServiceStopTimeTo = "$XDSDocumentEntryServiceStopTimeTo";
        public const string DocumentEntryStatus = "$XDSDocumentEntryStatus";
        public const string DocumentEntryEventCodeList = "$XDSDocumentEntryEventCodeList";
        public const string DocumentEntryConfidentialityCode = "$XDSDocumentEntryConfidentialityCode";
        public const string DocumentEntryAuthorPerson = "$XDSDocumentEntryAuthorPerson";
        /// <summary>
        /// TypeCode and Type are separate parameters with distinct names.
        /// </summary>
        public const string DocumentEntryTypeCode = "$XDSDocumentEntryTypeCode";
        public const string DocumentEntryType = "$XDSDocumentEntryType";
    }
}
