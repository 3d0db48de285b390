/*
 * Central patient record: demographics, a person name, many addresses and phones, coded lookups
 * such as gender and race, and the identities other domains assign. The constructor creates every
 * collection, the name and the audit block, so callers can add to them at once. It also sets
 * Deceased and InternalIdDropped to false.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using GalraNo.Hie.Core.BusinessObjects;
using GalraNo.Hie.Core.Extensions;
using GalraNo.Hie.Model.PatientServices.Interfaces;

namespace GalraNo.Hie.Model.PatientServices
{
    public class Patient : IAuditable
    {
        public bool ActiveIdentity
        {
            get
            {
                // True when at least one linked identity is active; a patient with no identities
                // gives false.
                return PatientIdentities.Any(pi => pi.Active);
            }
        }

        public Patient()
        {
            InternalIdDropped = false;
            Deceased = false;
            Addresses = new HashSet<Address>();
            Phones = new HashSet<Phone>();
            PatientIdentities = new HashSet<PatientIdentity>();
            Name = new PersonName();
            AuditFields = new PatientServicesAudit();
        }

        /// <summary>
        /// Social security number
        /// </summary>
        public string Ssn { get; set; }

        public DateTime? DeceasedDate { get; set; }

        public bool InternalIdDropped { get; set; }

        /// <summary>
        /// Nullable for deciding whether or not to update, in the event of a null you don't
        /// want it to make a change.
        /// </summary>
        public bool? Deceased { get; set; }

        /// <summary>
        /// This is not nullable, so a birthday that was never set reads as DateTime.MinValue.
        /// </summary>
        public DateTime Birthday { get; set; }

        public int Id { get; set; }

        public PersonName Name { get; set; }

        public PatientServicesAudit AuditFields { get; set; }

        public virtual ICollection<Address> Addresses { get; set; }

        public virtual ICollection<Phone> Phones { get; set; }

        public virtual ICollection<PatientIdentity> PatientIdentities { get; set; }

        public virtual Ethnicity Ethnicity { get; set; }

        public virtual Race Race { get; set; }

        public virtual MaritalStatus MaritalStatus { get; set; }

        public virtual Religion Religion { get; set; }

        public virtual Gender Gender { get; set; }

        public virtual Language Language { get; set; }
    }
}
