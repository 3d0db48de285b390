/*
 * Wire enum for username change results; unlike AccountDetailsChangeStatus it adds UsernameExists,
 * which moves IncorrectPassword to 4 instead of 3.
 */
using System.Runtime.Serialization;
namespace GalraNo.PatientPortal.Contract.Account
{
    [DataContract(Namespace = "http://www.galrano.com/PatientPortal")]
    public enum UsernameChangeStatus
    {
        [EnumMember]
        UsernameChangeSuccess = 1,

        [EnumMember]
        UsernameChangeFailure = 2,

        [EnumMember]
        UsernameExists = 3,

        [EnumMember]
        IncorrectPassword = 4
    }
}
