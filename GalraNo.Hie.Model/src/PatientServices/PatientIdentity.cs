/*
 * Links a patient to an external id issued by one identity source. DomainPatientId and
 * AssigningAuthorityOid read the source's assigning authority, so IdentitySource must be set
 * before either is used.
 */
using GalraNo.Hie.Core.BusinessObjects;
using GalraNo.Hie.Core.Extensions;
using GalraNo.Hie.Model.PatientServices.Interfaces;

namespace GalraNo.Hie.Model.PatientServices
{
    public class PatientIdentity : IAuditable
    {
        public DomainPatientIdBo DomainPatientId
        {
            // Each read builds a new id object from ExternalId and the source's authority; a null
            // IdentitySource throws here.
            get { return new DomainPatientIdBo(ExternalId, IdentitySource.AssigningAuthority); }
        }

        public string AssigningAuthorityOid
        {
            get { return IdentitySource.AssigningAuthority.Oid; }
        }

        public PatientIdentity()
        {
            // New identities start active, and so count toward Patient.ActiveIdentity.
            Active = true;
            AuditFields = new PatientServicesAudit();
        }

        public int Id { get; set; }

        public string ExternalId { get; set; }

        public int? PatientId { get; set; }

        public int? IdentitySourceId { get; set; }

        public bool Active { get; set; }

        public PatientServicesAudit AuditFields { get; set; }

        public virtual Patient Patient { get; set; }

        public virtual IdentitySource IdentitySource { get; set; }
    }
}
