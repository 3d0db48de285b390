/*
 * Wire enum naming which disclaimer area applies, numbered 1 to 5; the serializer writes member
 * names, so renaming a member changes the contract.
 */
using System.Runtime.Serialization;

namespace GalraNo.PatientPortal.Contract.Account
{
    [DataContract(Namespace = "http://www.galrano.com/PatientPortal")]
    public enum DisclaimerType
    {
        [EnumMember]
        Appointment = 1,

        [EnumMember]
        Communication = 2,

        [EnumMember]
        Medication = 3,

        [EnumMember]
        Phr = 4,

        [EnumMember]
        Statement = 5
    }
}
