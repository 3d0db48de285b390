/*
 * Names the document entry query parameters as a plain enum whose 22 members take implicit values
 * 0 to 21 in declaration order.
 */
namespace GalraNo.Hie.Xds.Core.ServiceLayer
{
    public enum XdsDocumentEntryParameterName
    {
        PatientId,

        Status,

        ConfidentialityCode,

        DocumentUniqueId,

        HomeCommunityId,

        DocumentUuid,

        ClassCode,

        /// <summary>
        /// Time bounds come as From/To pairs, one member for each end of a range.
        /// </summary>
        CreationTimeFrom,

        CreationTimeTo,

        ServiceStartTimeFrom,

        ServiceStartTimeTo,

        ServiceStopTimeFrom,

        ServiceStopTimeTo,

        FormatCode,

        Type,

        AssociationType,

        MetadataLevel,

        Uuid,

        PracticeSettingCode,

        EventCode,

        AuthorPerson,

        HealthcareFacilityTypeCode,
    }
}
