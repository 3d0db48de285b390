/*
 * Demographic query: a sample patient, matching criteria, a matching algorithm name, a minimum
 * degree of match, an exact-match flag, an initial quantity, the domains of interest and a query
 * id.
 */
using System.Collections.Generic;
using GalraNo.Hie.Core.BusinessObjects;

namespace GalraNo.Hie.Model.PatientServices.Server
{
    public class PdqQueryRequestBo : BaseRequestBo
    {
        public List<AssigningAuthorityBo> AssigningAuthorities { get; set; }
        public DomainPatientIdBo QueryId { get; set; }
        public Patient SearchPatient { get; set; }
        public MatchingCriteria SearchCriteria { get; set; }
        public int InitialQuantity { get; set; }
        public string MatchingAlg { get; set; }
        public int MinimumDegreeMatch { get; set; }

        /// <summary>
        /// Typed as object, so any form can be stored; this class does not read it.
        /// </summary>
        public object OriginalSerializedQueryParameters { get; set; }
        public bool ExactMatch { get; set; }
    }
}
