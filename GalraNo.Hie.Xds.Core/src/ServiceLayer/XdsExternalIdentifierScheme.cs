/*
 * Names five external identifier schemes, three for submission sets and two for document entries,
 * valued 0 to 4.
 */
namespace GalraNo.Hie.Xds.Core.ServiceLayer
{
    public enum XdsExternalIdentifierScheme
    {
        SubmissionSetPatientId,

        SubmissionSetSourceId,

        SubmissionSetUniqueId,

        DocumentEntryPatientId,

        DocumentEntryUniqueId,
    }
}
