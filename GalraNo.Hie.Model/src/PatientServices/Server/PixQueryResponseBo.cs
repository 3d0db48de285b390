/*
 * Holds the result of a Pix query on top of the base response type: the queried patient id and
 * domains, the query id, the matching local ids and a response code.
 */
using System.Collections.Generic;
using GalraNo.Hie.Core.BusinessObjects;

namespace GalraNo.Hie.Model.PatientServices.Server
{
    public class PixQueryResponseBo : BaseResponseBo
    {
        public PixQueryResponseBo()
        {
            // Only PatientLocalIds starts as an empty list; QueriedForDomains and the other
            // members stay null until a caller sets them.
            PatientLocalIds = new List<DomainPatientIdBo>();
        }

        public List<DomainPatientIdBo> PatientLocalIds { get; set; }
        public DomainPatientIdBo QueriedForPatientId { get; set; }
        public List<AssigningAuthorityBo> QueriedForDomains { get; set; }
        public DomainPatientIdBo QueryId { get; set; }
        public CodedName QueryResponseCode { get; set;}

    }
}
