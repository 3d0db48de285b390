/*
 * Query result: the patients found, counts, a response code, and copies of the query's domains,
 * sample patient, id and raw parameters.
 */
using System.Collections.Generic;
using GalraNo.Hie.Core.BusinessObjects;

namespace GalraNo.Hie.Model.PatientServices.Server
{
    public class PdqQueryResponseBo : BaseResponseBo
    {
        public List<Patient> FoundPatients { get; set; }
        public int ResultTotalQuantity { get; set; }
        public int ResultCurrentQuantity { get; set; }
        /// <summary>
        /// Computed on each read, not stored. A total of 25 and a current count of 10 give 15;
        /// there is no clamping, so a current count above the total gives a negative value.
        /// </summary>
        public int ResultRemainingQuantity { get { return ResultTotalQuantity - ResultCurrentQuantity; } }
        public CodedName QueryResponseCode { get; set; }

        public int InitialQuantity { get; set; }
        public List<AssigningAuthorityBo> QueriedForDomains { get; set; }
        public Patient QueriedForPatient { get; set; }
        public DomainPatientIdBo QueryId { get; set; }

        public object OriginalSerializedQueryParameters { get; set; }
    } 
}
