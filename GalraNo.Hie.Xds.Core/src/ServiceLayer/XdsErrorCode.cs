/*
 * Error code strings kept as constants, each value beginning with XDS. A member name need not
 * equal its value, so callers should use the constant rather than build the string from the name.
 */
namespace GalraNo.Hie.Xds.Core.ServiceLayer
{
    public struct XdsErrorCode
    {
        /// <summary>
        /// Name and value differ here: the value carries Registry, which the member name leaves
        /// out.
        /// </summary>
        public const string MetadataError = "XDSRegistryMetadataError";

        public const string MetadataVersionError = "XDSMetadataVersionError";

        public const string MetadataUpdateError = "XDSMetadataUpdateError";

        public const string PatientIdDoesNotMatch = "XDSPatientIdDoesNotMatch";

        public const string StoredQueryMissingParam = "XDSStoredQueryMissingParam";

        public const string UnknownStoredQuery = "XDSUnknownStoredQuery";

        public const string StoredQueryParamNumber = "XDSStoredQueryParamNumber";

        public const string RegistryDuplicateUniqueIdInMessage = "XDSRegistryDuplicateUniqueIdInMessage";

        public const string ResultNotSinglePatient = "XDSResultNotSinglePatient";

        /// <summary>
        /// The shortest member name holds the general registry error value, not a more specific
        /// one.
        /// </summary>
        public const string Registry = "XDSRegistryError";

        public const string NonIdenticalHash = "XDSNonIdenticalHash";

        public const string UnknownPatientId = "XDSUnknownPatientId";

        public const string DuplicateUniqueIdInRegistry = "XDSDuplicateUniqueIdInRegistry";
    }
}
