/*
 * Names nine submission set query parameters, valued 0 to 8 in declaration order.
 */
namespace GalraNo.Hie.Xds.Core.ServiceLayer
{
    public enum XdsSubmissionSetParameterName
    {
        PatientId,

        SourceId,

        SubmissionTimeFrom,

        SubmissionTimeTo,

        AuthorPerson,

        ContentType,

        Status,

        UniqueId,

        Uuid,
    }
}
