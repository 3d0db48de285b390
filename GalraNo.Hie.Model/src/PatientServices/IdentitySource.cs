/*
 * Describes a source of patient identifiers, keyed by name and Oid, with the patient identities
 * and subscribers tied to it. New sources start active, queryable and of type "ISO".
 * AssigningAuthority turns name, Oid and type into the business object that PatientIdentity uses
 * to build domain patient ids.
 */
using System.Collections.Generic;
using GalraNo.Hie.Core.BusinessObjects;
using GalraNo.Hie.Model.PatientServices.Interfaces;

namespace GalraNo.Hie.Model.PatientServices
{
    public class IdentitySource : IAuditable
    {
        public IdentitySource()
        {
            Active = true;
            SupportsQueries = true;
            Type = "ISO";
            PatientIdentities = new HashSet<PatientIdentity>();
            Subscribers = new HashSet<Subscriber>();
            AuditFields = new PatientServicesAudit();
        }

        public int Id { get; set; }

        public string Name { get; set; }

        public string FacilityName { get; set; }

        public string ApplicationName { get; set; }

        public bool Active { get; set; }

        public bool SupportsQueries { get; set; }

        public string Oid { get; set; }

        public string Type { get; set; }

        public bool PixManagerDomainInd { get; set; }

        public PatientServicesAudit AuditFields { get; set; }

        public virtual ICollection<PatientIdentity> PatientIdentities { get; set; }

        public virtual ICollection<Subscriber> Subscribers { get; set; }

        #region Helpers

        public AssigningAuthorityBo AssigningAuthority
        {
            // A new object is built from these three values on each read, so changing it does not
            // change this entity.
            get { return new AssigningAuthorityBo(Name, Oid, Type); }
        }

        public IdentitySource Clone()
        {
            // Only Id and Oid are copied. Every other field takes the constructor defaults, such
            // as Active true, Type "ISO" and empty sets.
            return new IdentitySource { Id = Id, Oid = Oid };
        }

        #endregion
    }
}
