/*
 * Kinds of record that can be exported, numbered 0–11 without gaps. It has no [DataContract]
 * attribute, and Note, as 0, is the default.
 */
using System.Runtime.Serialization;
using System.ServiceModel;

namespace GalraNo.PatientPortal.Contract.Export
{
    /// <summary>
    /// Values are explicit, so reordering the members does not change their numbers.
    /// </summary>
    public enum ExportType
    {
        [EnumMember]
        Note = 0,
        [EnumMember]
        Account = 1,
        [EnumMember]
        Enrollment = 2,
        [EnumMember]
        Grant = 3,
        [EnumMember]
        ResetPassword = 4,
        [EnumMember]
        PracticeInitiatedEnrollmentComplete = 5,
        [EnumMember]
        Pharmacy = 6,
        [EnumMember]
        PaperStatementSettings = 7,
        [EnumMember]
        Payment = 8,
        [EnumMember]
        Audit = 9,
        [EnumMember]
        TemplateData = 10,
        [EnumMember]
        TemplateAssignment = 11
    }
}
