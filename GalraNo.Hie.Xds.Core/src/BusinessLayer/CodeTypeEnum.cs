namespace GalraNo.Hie.Xds.Core.BusinessLayer
{
    public enum CodeTypeEnum
    {
        /// <summary>
        /// None is the zero value, so an unset field reads as None.
        /// </summary>
        None,
        ContentTypeCode,
        ClassCode,
        ConfidentialityCode,
        FormatCode,
        HealthcareFacilityTypeCode,
        PracticeSettingCode,
        EventCodeList,
        CodeList,
        TypeCode,
        AssociationDocument,

        // Values the gateway names that no source gives; only their uniqueness matters.
        HealthCareFacilityTypeCode
    }
}
