/*
 * Registry record for an assigning authority, identified by Id and Oid, with the registry patients
 * it owns and its own audit fields.
 */
using System.Collections.Generic;
using GalraNo.Hie.Model.XdsRegistry.Contracts;

namespace GalraNo.Hie.Model.XdsRegistry
{
    public class AssigningAuthority: IAudit
    {
        public AssigningAuthority()
        {
            // Patients and AuditFields both start non-null, so a new instance can be filled
            // without null checks.
            Patients = new HashSet<Patient>();
            AuditFields = new RegistryAudit();
        }

        public int Id { get; set; }
        public string Name { get; set; }
        public string Oid { get; set; }
        public string Type { get; set; }
        public RegistryAudit AuditFields { get; set; }
        public virtual ICollection<Patient> Patients { get; set; }
    }
}
