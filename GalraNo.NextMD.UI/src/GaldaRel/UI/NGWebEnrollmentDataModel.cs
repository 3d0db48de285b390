using GalraNo.GaldaRel.Practice;
using GalraNo.NextMD.Data;

namespace GalraNo.GaldaRel.UI
{
    /// <summary>
    /// A person's enrollment with a portal practice, as the services check it: OwnerEnrollment is the
    /// person's own enrollment (table portal_enrollments holds the persons enrolled, with no status: an
    /// enrollment found there is active). ObjectNotFoundException where the person has none.
    /// </summary>
    internal sealed class NGWebEnrollmentDataModel
    {
        public NGWebEnrollmentDataModel(ClientDatabaseConnection cdb, string personId, GaldaRelPractice practice)
        {
            NGWebEnrollmentCollection enrollments = new NGWebEnrollmentCollection(cdb, personId, practice.Id);
            if (enrollments.Count == 0)
                throw new ObjectNotFoundException(personId, "The person has no enrollment with the practice.");
            OwnerEnrollment = enrollments[0];
            OwnerEnrollment.EnrollmentStatus = PatientEnrollmentStatuses.Active;
        }

        public NGWebEnrollment OwnerEnrollment { get; private set; }
    }
}
