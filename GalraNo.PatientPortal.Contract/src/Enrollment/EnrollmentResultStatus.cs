/*
 * Outcome of completing an enrollment. Values are numbered from 1, so a zero value names no
 * outcome.
 */
using System.Runtime.Serialization;
using System.ServiceModel;

namespace GalraNo.PatientPortal.Contract.Enrollment
{
    [DataContract(Namespace = "http://www.galrano.com/PatientPortal")]
    public enum EnrollmentResultStatus
    {
        [EnumMember]
        EnrollmentSuccessful = 1,
        [EnumMember]
        EnrollmentFailed = 2,
        [EnumMember]
        UsernameExists = 3
    }
}
