/*
 * Three kinds of principal, numbered from 1, so a zero value matches none of them.
 */
using System.Runtime.Serialization;

namespace GalraNo.PatientPortal.Contract.Appointments
{
    [DataContract(Namespace = "http://www.galrano.com/PatientPortal")]
    public enum EmrPrincipalTypes
    {
        [EnumMember]  User = 1,
        [EnumMember]  TaskGroup = 2,
        [EnumMember]  SecurityGroup = 3
    }
}
