/*
 * A field that matching rules can compare, named by an entity string and a property string. It
 * links many-to-many with MatchingCriteria, so one field can take part in several rules.
 */
using System.Collections.Generic;

namespace GalraNo.Hie.Model.PatientServices
{
    public class MatchingField
    {
        public MatchingField()
        {
            MatchingCriterias = new HashSet<MatchingCriteria>();
        }

        public int Id { get; set; }

        /// <summary>
        /// Patient
        /// Address
        /// </summary>
        public string Entity { get; set; }

        /// <summary>
        /// Last Name
        /// First Name
        /// ... etc.
        /// </summary>
        public string Property { get; set; }

        public string Description { get; set; }

        /// <summary>
        /// The other side of the many-to-many link; the constructor creates it empty.
        /// </summary>
        public virtual ICollection<MatchingCriteria> MatchingCriterias { get; set; }
    }
}
