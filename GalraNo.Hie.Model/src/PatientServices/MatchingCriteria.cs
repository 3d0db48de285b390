using System.Collections.Generic;

namespace GalraNo.Hie.Model.PatientServices
{
    /// <summary>
    /// A set of fields used together to match patients; rules are tried in Priority order.
    /// </summary>
    public class MatchingCriteria
    {
        public MatchingCriteria()
        {
            MatchingFields = new HashSet<MatchingField>();
        }

        public int Id { get; set; }

        /// <summary>
        /// Multiple rules can be specified, the order of priority determines the matching criteria algorithm that is used.
        /// So, if a match was not found for the highest priority, the next priority rule would be applied to search for the patient.
        /// If nothing is specified then the highest priority is set to 0 (lower numbers are higher priorities).
        /// </summary>
        public int Priority { get; set; }

        public virtual ICollection<MatchingField> MatchingFields { get; set; }
    }
}
