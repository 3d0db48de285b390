/*
 * Enrollment request states stored as short. The values are not contiguous: nothing is numbered 4,
 * and NotEnrolled is 0, the default.
 */
using System.Runtime.Serialization;
using System.ServiceModel;

namespace GalraNo.PatientPortal.Contract.Enrollment
{
    [DataContract(Namespace = "http://www.galrano.com/PatientPortal")]
    public enum EnrollmentRequestStatuses:short
    {
        [EnumMember]
        Pending=1,
        [EnumMember]
        AlreadyEnrolled=2,
        [EnumMember]
        Accepted=3,
        [EnumMember]
        Rejected=5,
        [EnumMember]
        NotEnrolled=0
    }
}
