using System;
using GalraNo.Data;
using GalraNo.NextMD.Data;

namespace GalraNo.GaldaRel.Practice
{
    /// <summary>A person's enrollments through a portal practice.</summary>
    [Serializable]
    public class NGWebEnrollmentCollection : NGWebArrayList<NGWebEnrollment>
    {
        public NGWebEnrollmentCollection(ClientDatabaseConnection cdb, string personId, string nxPracticeId)
            : base(cdb, "SELECT person_id, site_id, nx_practice_id FROM portal_enrollments WHERE person_id = @person_id AND nx_practice_id = @nx_practice_id",
                new SmartParam("@person_id", personId), new SmartParam("@nx_practice_id", nxPracticeId))
        { }
    }
}
