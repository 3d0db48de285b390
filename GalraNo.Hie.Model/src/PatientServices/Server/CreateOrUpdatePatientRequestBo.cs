/*
 * Request that carries a patient record and the list of domain-qualified ids that go with it.
 */
using System.Collections.Generic;
using GalraNo.Hie.Core.BusinessObjects;

namespace GalraNo.Hie.Model.PatientServices.Server
{
    public class CreateOrUpdatePatientRequestBo : BaseRequestBo
    {
        public List<DomainPatientIdBo> PatientIds { get; set; }
        public Patient Patient { get; set; }
    } 
}
