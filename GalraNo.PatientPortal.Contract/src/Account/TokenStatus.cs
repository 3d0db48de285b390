/*
 * Wire enum of token check outcomes: expired, invalid or valid, numbered 1 to 3 with no member at
 * 0.
 */
using System.Runtime.Serialization;

namespace GalraNo.PatientPortal.Contract.Account
{
    [DataContract(Namespace = "http://www.galrano.com/PatientPortal")]
    public enum TokenStatus
    {
        [EnumMember]
        ExpiredToken = 1,

        [EnumMember]
        InvalidToken = 2,

        [EnumMember]
        ValidToken = 3
    }
}
