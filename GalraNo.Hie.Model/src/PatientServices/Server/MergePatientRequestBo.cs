/*
 * Create-or-update request plus the domain id of the prior patient record.
 */
using GalraNo.Hie.Core.BusinessObjects;

namespace GalraNo.Hie.Model.PatientServices.Server
{
    public class MergePatientRequestBo : CreateOrUpdatePatientRequestBo
    {
        public DomainPatientIdBo PriorPatientId { get; set; }
    } 
}
