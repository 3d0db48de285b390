using System;
using System.Data;
using GalraNo.GaldaRel.Core;

namespace GalraNo.GaldaRel.Practice
{
    /// <summary>A person's enrollment on the portal through a practice (table portal_enrollments).</summary>
    [Serializable]
    public class NGWebEnrollment : NGWebRowObject
    {
        public NGWebEnrollment()
        { }

        public NGWebEnrollment(IDataReader reader)
            : base(reader)
        { }

        public string PersonId { get; set; }

        public string NxPracticeId { get; set; }

        public string SiteId { get; set; }
    }
}
