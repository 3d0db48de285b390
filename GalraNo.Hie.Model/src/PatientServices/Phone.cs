/*
 * A phone number and extension with a coded phone type, shared by many patients. The constructor
 * creates the Patients set and the audit block.
 */
using System.Collections.Generic;
using GalraNo.Hie.Core.Extensions;
using GalraNo.Hie.Model.PatientServices.Interfaces;

namespace GalraNo.Hie.Model.PatientServices
{
    public class Phone : IAuditable
    {
        public Phone()
        {
            Patients = new HashSet<Patient>();
            AuditFields = new PatientServicesAudit();
        }

        public string Number { get; set; }

        public string Extension { get; set; }

        public int Id { get; set; }

        public PatientServicesAudit AuditFields { get; set; }

        public virtual ICollection<Patient> Patients { get; set; }

        public virtual PhoneType PhoneType { get; set; }
    }
}
