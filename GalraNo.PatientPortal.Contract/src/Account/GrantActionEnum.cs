/*
 * Wire enum of grant actions; unlike most enums here it defines None as 0, so a default value is
 * still a valid member.
 */
using System.Runtime.Serialization;

namespace GalraNo.PatientPortal.Contract.Account
{
    [DataContract(Namespace = "http://www.galrano.com/PatientPortal")]
    public enum GrantActionEnum
    {
        [EnumMember]
        None = 0,

        [EnumMember]
        Create = 1,

        [EnumMember]
        Update = 2,

        [EnumMember]
        Delete = 3
    }
}
