/*
 * Kinds of audit event: PHR actions plus a login, numbered 0–5. Unlike most enums here, it carries
 * no [DataContract] attribute.
 */
using System.ServiceModel;
using System.Runtime.Serialization;

namespace GalraNo.PatientPortal.Contract.Audit
{
    public enum AuditMessageType
    {
        [EnumMember]
        PHRRequest = 0,
        [EnumMember]
        PHRRead = 1,
        [EnumMember]
        PHRExport = 2,
        [EnumMember]
        PatientLoggedIn=3,
        [EnumMember]
        PHRDownload = 4,
        [EnumMember]
        PHRCreate = 5
    }
}
