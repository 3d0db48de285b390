/*
 * Names 23 slot kinds as a plain enum with implicit values 0 to 22 in declaration order; inserting
 * a member shifts every later value.
 */
namespace GalraNo.Hie.Xds.Core.ServiceLayer
{
    public enum XdsSlotName
    {
        AuthorPerson,

        AuthorInstitution,

        AuthorRole,

        AuthorSpecialty,

        CreationTime,

        SubmissionTime,

        Hash,

        Size,

        SourcePatientInfo,

        SourcePatientId,

        ServiceStartTime,

        ServiceStopTime,

        CodingScheme,

        LanguageCode,

        RepositoryUniqueId,

        SubmissionSetStatus,

        PreviousVersion,

        OriginalStatus,

        NewStatus,

        Uri,

        LastUpdateTime,

        /// <summary>
        /// Sits after the other author slots, so it is valued 21 rather than next to them.
        /// </summary>
        AuthorTelecommunication,

        SubmissionSetIntendedRecipient,
    }
}
