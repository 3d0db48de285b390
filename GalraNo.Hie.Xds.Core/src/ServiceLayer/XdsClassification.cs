/*
 * Names the classification kinds for submission sets and document entries; members have no
 * explicit values, so each takes its zero-based declaration position.
 */
namespace GalraNo.Hie.Xds.Core.ServiceLayer
{
    public enum XdsClassification
    {
        SubmissionSetAuthor,

        SubmissionSetContentTypeCode,

        DocumentEntryAuthor,

        DocumentEntryTypeCode,

        DocumentEntryClassCode,

        DocumentEntryConfidentialityCode,

        DocumentEntryFormatCode,

        DocumentEntryHealthcareFacilityCode,

        DocumentEntryPracticeSettingsCode,

        DocumentEntryEventCodeListCode,
    }
}
