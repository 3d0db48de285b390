/*
 * Patient enrollment states stored as short, with no serialization attributes. NotEnrolled is 0
 * and so is the default.
 */
namespace GalraNo.PatientPortal.Contract.Enrollment
{
    public enum PatientEnrollmentStatuses:short
    {
        Pending=1,
        InProgress=2,
        Complete=3,
        Expired=4,
        NotEnrolled=0
    }
}
